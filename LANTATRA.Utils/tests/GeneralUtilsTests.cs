/*
 * Runs GeneralUtils against a live ODBC data source and a Mono registry folder and checks what the
 * helpers hand back. ExecuteSqlTests makes a table with a random name in its constructor and drops
 * it in Dispose. xUnit builds a new instance for each test, so each test works on a table of its
 * own. DateAndRegistryTests needs no database: it checks the date text for each database type, how
 * send parameters are read and checked, and that values written by SaveRegKey are read back by
 * GlobalValues. A failed ExecuteSQL call leaves its reason in GeneralUtils.ErrorMsg, which the
 * asserts show as their message.
 */
using System;
using System.Data.Odbc;
using System.Globalization;
using System.IO;
using System.Threading;
using LANTATRA.Utils;
using Xunit;

namespace LANTATRA.Utils.Tests
{
    // Uses the system DSN CATDB (MariaDB, started by the README's test command) and a table of its own.
    public class ExecuteSqlTests : IDisposable
    {
        private const string Dsn = "CATDB";
        /// <summary>
        /// "N" gives 32 hex digits with no hyphens, so the name is a plain identifier such as
        /// utils_test_3f2a9c1b, and a table left over from an earlier run does not clash with it.
        /// </summary>
        private readonly string table = "utils_test_" + Guid.NewGuid().ToString("N").Substring(0, 8);

        public ExecuteSqlTests()
        {
            // Asserting here makes every test of the class fail, with the database's reason, when
            // the table cannot be made.
            Assert.True(GeneralUtils.ExecuteSQL("CREATE TABLE " + table + " (LoginName VARCHAR(50), LastSMSSentDate DATETIME)", Dsn), GeneralUtils.ErrorMsg);
        }

        public void Dispose()
        {
            // xUnit calls this after each test, also after a failed one; the result of the drop is
            // not checked.
            GeneralUtils.ExecuteSQL("DROP TABLE " + table, Dsn);
        }

        // As the RADIUS server records when it sent an OTP: an UPDATE with the date written for MySQL.
        [Fact]
        public void UpdateWithMySqlDateReachesTheDatabase()
        {
            // A leap day with non-zero seconds, so a date written without seconds, or with day and
            // month swapped, fails the equality below.
            DateTime sent = new DateTime(2024, 2, 29, 23, 5, 7);
            Assert.True(GeneralUtils.ExecuteSQL("INSERT INTO " + table + " (LoginName) VALUES ('utils_user')", Dsn));
            // Type 2 writes "2024-02-29 23:05:07", the form a DATETIME literal takes in MySQL.
            Assert.True(GeneralUtils.ExecuteSQL("UPDATE " + table + " SET LastSMSSentDate = '" + GeneralUtils.GetDateStrValue(sent, 2) + "' WHERE LoginName = 'utils_user'", Dsn), GeneralUtils.ErrorMsg);

            // The value is read back with plain ODBC, so the check does not rest on GeneralUtils
            // itself.
            using (OdbcConnection conn = new OdbcConnection("DSN=" + Dsn))
            using (OdbcCommand cmd = new OdbcCommand("SELECT LastSMSSentDate FROM " + table + " WHERE LoginName = ?", conn))
            {
                // ODBC parameters are bound by position to "?", so only their order counts and the
                // name "@p1" has no effect.
                cmd.Parameters.AddWithValue("@p1", "utils_user");
                conn.Open();
                Assert.Equal(sent, Convert.ToDateTime(cmd.ExecuteScalar()));
            }
        }

        [Fact]
        public void FailingSqlReturnsFalseWithTheReason()
        {
            // The server rejects an unknown column; ExecuteSQL must report this by returning
            // false, not by throwing.
            Assert.False(GeneralUtils.ExecuteSQL("UPDATE " + table + " SET NoSuchColumn = 1", Dsn));
            Assert.Contains("NoSuchColumn", GeneralUtils.ErrorMsg);
        }
    }

    public class DateAndRegistryTests
    {
        [Fact]
        public void DateTextFollowsTheDatabaseType()
        {
            // Fixes the culture so the expected texts below hold on any machine.
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
            DateTime dt = new DateTime(2024, 3, 9, 14, 5, 7);
            Assert.Equal("03/09/2024 14:05:07", GeneralUtils.GetDateStrValue(dt, 0));
            Assert.Equal("2024/03/09 14:05", GeneralUtils.GetDateStrValue(dt, 1));
            Assert.Equal("2024-03-09 14:05:07", GeneralUtils.GetDateStrValue(dt, 2));
            // An unknown type gives an empty string rather than an exception.
            Assert.Equal("", GeneralUtils.GetDateStrValue(dt, -1));
        }

        // The RADIUS server checks its send-by-e-mail parameters with these before sending an OTP.
        [Fact]
        public void SendParametersAreReadAndChecked()
        {
            string parameters = "fromemail=cat@example.com&cellularno=0541234567&subject=OTP";
            // getVariable takes the name with its "=" and gives the text up to the next "&" or the
            // end, as for "subject=OTP".
            Assert.Equal("cat@example.com", GeneralUtils.getVariable("fromemail=", parameters));
            Assert.Equal("OTP", GeneralUtils.getVariable("subject=", parameters));
            // A name that is missing gives "", not null.
            Assert.Equal("", GeneralUtils.getVariable("bcc=", parameters));
            Assert.True(GeneralUtils.IsValidEmail(GeneralUtils.getVariable("FROMEMAIL=", parameters.ToUpper())));
            Assert.False(GeneralUtils.IsValidEmail("cat.example.com"));
            Assert.True(GeneralUtils.IsNumeric(GeneralUtils.getVariable("cellularno=", parameters)));
            Assert.False(GeneralUtils.IsNumeric(""));
            // Empty text and a lone "/" are not numbers.
            Assert.False(GeneralUtils.IsNumeric("/"));
        }

        // What the monitor saves, the RADIUS server's settings loader reads from the same key.
        [Fact]
        public void SavedRegistryValueIsReadByGlobalValues()
        {
            // A fresh temp folder used as the registry store, so no real settings are read or
            // overwritten.
            string registry = Path.Combine(Path.GetTempPath(), "utils-registry-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registry);
            try
            {
                Assert.True(GeneralUtils.SaveRegKey("DefDSN", "UTILS_DSN"), GeneralUtils.ErrorMsg);
                // DBType is saved as text "2" and must come back as the integer 2.
                Assert.True(GeneralUtils.SaveRegKey("DBType", "2"), GeneralUtils.ErrorMsg);
                GlobalValues.loadGlobalVauesFromRegistry();
                Assert.Equal("UTILS_DSN", GlobalValues.DefaultDSN);
                Assert.Equal(2, GlobalValues.DBType);
            }
            finally
            {
                Directory.Delete(registry, true);
            }
        }
    }
}
