/*
 * Runs the validation engine's logon, OTP, admin-session and initialization checks against a real
 * database through ODBC. EngineDb is an xUnit class fixture: it builds one database and one set of
 * registry settings before the first test and drops both after the last. xUnit creates a new
 * ValidatorTests instance for each test, so each test gets a new Validator aimed at that same
 * database. Whichever test runs first initializes the database with the root password, so every
 * later test finds it initialized. Each test uses a login of its own made by NewUser, and reaches
 * states such as expiry, disablement or a new SMS random by changing rows directly with
 * EngineDb.Sql.
 */
using System;
using System.Data.Odbc;
using System.IO;
using CATSERVERDLL2Lib;
using Microsoft.Win32;
using Xunit;

namespace CATSERVERDLL2Lib.Tests
{
    /// <summary>
    /// A database of the tests' own (catdb_enginetest, reached through the CATDB DSN with its Database overridden), loaded
    /// from the shipped catdb.sql and initialized; the settings in a Mono registry of the tests' own.
    /// </summary>
    public class EngineDb : IDisposable
    {
        public const string Database = "catdb_enginetest";
        /// <summary>
        /// Open puts DSN= in front, so the connection string names the CATDB data source with its
        /// Database overridden; the Validator gets the same string, so the tests and the engine
        /// share one database.
        /// </summary>
        public const string DSN = "CATDB;Database=" + Database;
        public const string RootPassword = "root-pw-1";

        private readonly string reg;

        public EngineDb()
        {
            // The process id keeps two test runs on one machine from sharing a registry directory.
            reg = Path.Combine(Path.GetTempPath(), "catengine-registry-" + System.Diagnostics.Process.GetCurrentProcess().Id);
            // Set before the first Registry access below, so that these writes go into that
            // directory.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", reg);
            using (RegistryKey k = Registry.LocalMachine.CreateSubKey(@"Software\SyvaVex\Settings"))
            {
                // OTPLength and OTPType match the 6 and 0 that OtpAt passes to
                // OTPGenerator.Compute; the grace, SMS and lockout tests count against the other
                // four values.
                k.SetValue("OTPLength", "6");
                k.SetValue("OTPType", "0");
                k.SetValue("ClockGraceMinus", "2");
                k.SetValue("ClockGracePlus", "2");
                k.SetValue("SentOTPValidTime", "5");
                k.SetValue("MaxLoginTries", "3");
            }

            TestDatabase.Create(Database);
        }

        public static OdbcConnection Open()
        {
            var cn = new OdbcConnection("DSN=" + DSN);
            cn.Open();
            return cn;
        }

        public static void Run(OdbcConnection cn, string sql, params object[] values)
        {
            using (var cmd = new OdbcCommand(sql, cn))
            {
                // ODBC binds parameters by the position of the ? marks, so the p0, p1 names don't
                // matter and the values must come in placeholder order.
                for (int i = 0; i < values.Length; i++)
                    if (values[i] is DateTime) cmd.Parameters.Add("p" + i, OdbcType.DateTime).Value = values[i];
                    else cmd.Parameters.AddWithValue("p" + i, values[i]);
                cmd.ExecuteNonQuery();
            }
        }

        public static void Sql(string sql, params object[] values)
        {
            using (OdbcConnection cn = Open()) Run(cn, sql, values);
        }

        public static object Scalar(string sql, params object[] values)
        {
            using (OdbcConnection cn = Open())
            using (var cmd = new OdbcCommand(sql, cn))
            {
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("p" + i, values[i]);
                // Returns the first column of the first row as the provider types it, which is why
                // callers pass it through Convert.ToInt32.
                return cmd.ExecuteScalar();
            }
        }

        public void Dispose()
        {
            // Connects through the plain CATDB DSN, because the test database is the one being
            // dropped.
            using (var cn = new OdbcConnection("DSN=CATDB")) { cn.Open(); Run(cn, "DROP DATABASE IF EXISTS " + Database); }
            // A missing directory throws DirectoryNotFoundException, which is an IOException, so
            // finding nothing to delete doesn't fail the run.
            try { Directory.Delete(reg, true); } catch (IOException) { }
        }
    }

    public class ValidatorTests : IClassFixture<EngineDb>
    {
        private readonly Validator v = new Validator { DSN = EngineDb.DSN, DBType = DBTypeEnum.MYSQL };

        public ValidatorTests(EngineDb db)
        {
            // Initialized is 0 only until the first test has run Initialize, so root is created
            // once with RootPassword.
            if (v.Initialized == 0) Assert.Equal(0, v.Initialize(EngineDb.RootPassword));
        }

        private AdminSession RootSession()
        {
            AdminSession s;
            // Reads root's current OTP back through GetUser, so no clock arithmetic is needed to
            // open a session.
            Assert.Equal(0, v.OpenAdminSession("root", EngineDb.RootPassword, Get("root").OTP, out s));
            return s;
        }

        private User Get(string login)
        {
            object o;
            Assert.Equal(0, v.GetUser(login, out o));
            return (User)o;
        }

        private User NewUser(string login)
        {
            // Every new user has the password NoPassword and the false flag, which makes it a
            // non-administrator; 212 passes true and gets Administrator 1.
            Assert.Equal(0, v.CreateUser(RootSession(), login, "Engine Test " + login, login + "@example.test", "NoPassword", false, "engine test"));
            return Get(login);
        }

        private static string OtpAt(User u, int minutesFromNow)
        {
            // Adds the offset to the current minute counter to get the code for that many minutes
            // from now; for example, -1 gives the previous minute's code.
            return OTPGenerator.Compute(u.SecretData, OTPGenerator.MinuteCounter(DateTime.Now) + minutesFromNow, 6, 0);
        }

        [Fact]
        public void TokenOtp_RightAcceptedAndLogged_WrongRefused_ReplayRefused()
        {
            User u = NewUser("eng_token");
            Assert.Equal(1, v.IsUser("eng_token"));
            Assert.Equal(0, v.IsUser("eng_nobody"));
            // An unknown login gives 1, even with another user's valid OTP.
            Assert.Equal(1, v.CheckLogon("eng_nobody", "NoPassword", u.OTP, "Engine Test", "10.0.0.1"));

            // Picks a code that surely differs from the real one: 000001 when the OTP happens to
            // be 000000.
            string wrong = u.OTP == "000000" ? "000001" : "000000";
            Assert.Equal(3, v.CheckLogon("eng_token", "NoPassword", wrong, "Engine Test", "10.0.0.1"));
            // The lower-cased OTP is accepted, so the comparison ignores case; this is the only
            // successful logon in the test.
            Assert.Equal(0, v.CheckLogon("eng_token", "NoPassword", u.OTP.ToLower(), "Engine Test", "10.0.0.1"));
            // Sending the same OTP again gives 4 (already used), not 3 (wrong).
            Assert.Equal(4, v.CheckLogon("eng_token", "NoPassword", u.OTP, "Engine Test", "10.0.0.1"));

            // Only the accepted logon is in the console's Authentication Log, and a success clears the failure count.
            Assert.Equal(1, Convert.ToInt32(EngineDb.Scalar("SELECT COUNT(*) FROM QLogons WHERE LoginName = ? AND UserAgent = ? AND RemoteAddress = ?", "eng_token", "Engine Test", "10.0.0.1")));
            Assert.Equal(0, Convert.ToInt32(EngineDb.Scalar("SELECT FailedRequests FROM Users WHERE LoginName = ?", "eng_token")));
        }

        [Fact]
        public void TokenOtp_GraceWindow()
        {
            User u = NewUser("eng_grace");
            // ClockGraceMinus and ClockGracePlus are both 2, so codes five minutes off in either
            // direction are outside the window.
            Assert.Equal(3, v.CheckLogon("eng_grace", "NoPassword", OtpAt(u, 5), "Engine Test", "::1"));
            Assert.Equal(3, v.CheckLogon("eng_grace", "NoPassword", OtpAt(u, -5), "Engine Test", "::1"));
            // Order matters here: -1 is accepted first and then +1; in the reverse order, -1 would
            // fall before the last accepted code and give 4.
            Assert.Equal(0, v.CheckLogon("eng_grace", "NoPassword", OtpAt(u, -1), "Engine Test", "::1"));
            Assert.Equal(0, v.CheckLogon("eng_grace", "NoPassword", OtpAt(u, 1), "Engine Test", "::1"));
            // An OTP of a minute before the last accepted one counts as used.
            Assert.Equal(4, v.CheckLogon("eng_grace", "NoPassword", OtpAt(u, 0), "Engine Test", "::1"));
        }

        [Fact]
        public void DisabledExpiredAndWrongPassword()
        {
            User u = NewUser("eng_state");
            // A wrong password gives 2 from both CheckLogon and CheckPartialLogon.
            Assert.Equal(2, v.CheckLogon("eng_state", "wrong", u.OTP, "Engine Test", "::1"));
            Assert.Equal(2, v.CheckPartialLogon("eng_state", "wrong", "Engine Test", "::1"));

            EngineDb.Sql("UPDATE Users SET ExpirationDate = ? WHERE LoginName = ?", DateTime.Now.AddDays(-1), "eng_state");
            // An expiry date of yesterday gives 9, even with the right password and OTP.
            Assert.Equal(9, v.CheckLogon("eng_state", "NoPassword", u.OTP, "Engine Test", "::1"));

            EngineDb.Sql("UPDATE Users SET Enabled = False, ExpirationDate = ? WHERE LoginName = ?", DateTime.Now.AddYears(1), "eng_state");
            // Disabled, with the expiry date a year ahead, gives 8.
            Assert.Equal(8, v.CheckLogon("eng_state", "NoPassword", u.OTP, "Engine Test", "::1"));
            Assert.Equal(0, Get("eng_state").Enabled);

            // MaxLoginTries (3): the third failure disables the identity; the console's Enable clears it.
            EngineDb.Sql("UPDATE Users SET Enabled = True, FailedRequests = 0 WHERE LoginName = ?", "eng_state");
            // FailedRequests starts from 0 before the loop, so these three failures reach
            // MaxLoginTries; the right password afterwards gives 8 because the identity is now
            // disabled.
            for (int i = 0; i < 3; i++) Assert.Equal(2, v.CheckPartialLogon("eng_state", "wrong", "Engine Test", "::1"));
            Assert.Equal(8, v.CheckPartialLogon("eng_state", "NoPassword", "Engine Test", "::1"));
        }

        [Fact]
        public void SmsOtp_FollowsRandom_ExpiresAndIsUsedOnce()
        {
            NewUser("eng_sms");
            // A Random and a send time of now put the user in the state of an SMS just sent.
            EngineDb.Sql("UPDATE Users SET SMSEnabled = True, Random = ?, LastSMSSentDate = ? WHERE LoginName = ?", "EngSmsRandom001", DateTime.Now, "eng_sms");
            User u = Get("eng_sms");
            Assert.Equal(1, u.SMSEnabled);
            // An SMS user's SecretData comes from Random, and two reads give the same OTP.
            Assert.Equal(OTPGenerator.SecretDataFromRandom("EngSmsRandom001"), u.SecretData);
            Assert.Equal(u.OTP, Get("eng_sms").OTP);

            Assert.Equal(0, v.CheckLogon("eng_sms", "NoPassword", u.OTP, "CAT Radius", "::1"));
            // The SMS OTP is single-use as well: a second use gives 4.
            Assert.Equal(4, v.CheckLogon("eng_sms", "NoPassword", u.OTP, "CAT Radius", "::1"));

            // A new Random (as the RADIUS server and the web service write before sending) gives a new OTP;
            // sent more than SentOTPValidTime (5) minutes ago it has expired.
            EngineDb.Sql("UPDATE Users SET Random = ?, LastSMSSentDate = ? WHERE LoginName = ?", "EngSmsRandom002", DateTime.Now.AddMinutes(-6), "eng_sms");
            User u2 = Get("eng_sms");
            Assert.NotEqual(u.SecretData, u2.SecretData);
            // The old OTP is now wrong (3) because the secret changed; the new OTP is right but
            // was sent 6 minutes ago, past the limit of 5, so it gives 16.
            Assert.Equal(3, v.CheckLogon("eng_sms", "NoPassword", u.OTP, "CAT Radius", "::1"));
            Assert.Equal(16, v.CheckLogon("eng_sms", "NoPassword", u2.OTP, "CAT Radius", "::1"));
        }

        [Fact]
        public void FixedPassword_IsUserOtpAndStays()
        {
            NewUser("eng_fixed");
            EngineDb.Sql("UPDATE Users SET OnFixedPassword = True WHERE LoginName = ?", "eng_fixed");
            User u = Get("eng_fixed");
            Assert.True(u.OnFixedPassword);
            // With OnFixedPassword set, the stored OTP is accepted again and again without a
            // replay refusal.
            Assert.Equal(0, v.CheckLogon("eng_fixed", "NoPassword", u.OTP, "Engine Test", "::1"));
            Assert.Equal(0, v.CheckLogon("eng_fixed", "NoPassword", u.OTP, "Engine Test", "::1"));
            // The token code for this minute is refused; if it happens to equal the fixed OTP, the
            // next minute's code is sent instead.
            Assert.Equal(3, v.CheckLogon("eng_fixed", "NoPassword", OtpAt(u, 0) == u.OTP ? OtpAt(u, 1) : OtpAt(u, 0), "Engine Test", "::1"));
        }

        [Fact]
        public void AdminSession_NeededForCreateUserAndSetPassword()
        {
            // A null session gives 11, and no user is created.
            Assert.Equal(11, v.CreateUser(null, "eng_nosession", "x", "", "NoPassword", false, ""));
            Assert.Equal(0, v.IsUser("eng_nosession"));

            AdminSession s;
            // A failed open gives 2 and leaves the out session null.
            Assert.Equal(2, v.OpenAdminSession("root", "wrong", Get("root").OTP, out s));
            Assert.Null(s);
            User plain = NewUser("eng_plain");
            // A non-administrator gives 10 even with the right credentials.
            Assert.Equal(10, v.OpenAdminSession("eng_plain", "NoPassword", plain.OTP, out s));

            // Sessions can be opened again with the same OTP (the web service opens one per request).
            AdminSession s1 = RootSession(), s2 = RootSession();
            Assert.Equal(0, v.CreateUser(s1, "eng_admin2", "Second Admin", "", "first-pw", true, ""));
            // The same login in another case gives 6, so logins are unique regardless of case; s2
            // works just as s1 did.
            Assert.Equal(6, v.CreateUser(s2, "ENG_ADMIN2", "Second Admin", "", "first-pw", true, ""));
            Assert.Equal(1, Get("eng_admin2").Administrator);

            Assert.Equal(11, v.SetPassword(null, "eng_admin2", "second-pw"));
            Assert.Equal(0, v.SetPassword(s1, "eng_admin2", "second-pw"));
            // An empty new password is refused with 2.
            Assert.Equal(2, v.SetPassword(s1, "eng_admin2", ""));
            Assert.Equal(2, v.CheckPartialLogon("eng_admin2", "first-pw", "CAT MS", "Local Host"));
            Assert.Equal(0, v.CheckPartialLogon("eng_admin2", "second-pw", "CAT MS", "Local Host"));
        }

        [Fact]
        public void Initialize_Twice_Refused()
        {
            Assert.Equal(1, v.Initialized);
            // A second Initialize gives 7, and root's original password still works afterwards, so
            // the call changed nothing.
            Assert.Equal(7, v.Initialize("another"));
            Assert.Equal(0, v.CheckPartialLogon("root", EngineDb.RootPassword, "CAT MS", "Local Host"));

            // After the console's Reset Installation (Users emptied, the Server row left) the database is not initialized,
            // no admin session opens on it, and Initialize makes the root administrator again.
            string other = EngineDb.Database + "_reset";
            var reset = new Validator { DSN = "CATDB;Database=" + other };
            // Uses the plain CATDB DSN because the second database only exists once the next lines
            // create it.
            using (var cn = new OdbcConnection("DSN=CATDB"))
            {
                cn.Open();
                EngineDb.Run(cn, "DROP DATABASE IF EXISTS " + other);
                EngineDb.Run(cn, "CREATE DATABASE " + other);
                // LIKE copies only the table structure, so Users starts empty while the single
                // Server row names root.
                EngineDb.Run(cn, "CREATE TABLE " + other + ".Server LIKE " + EngineDb.Database + ".Server");
                EngineDb.Run(cn, "CREATE TABLE " + other + ".Users LIKE " + EngineDb.Database + ".Users");
                EngineDb.Run(cn, "INSERT INTO " + other + ".Server (RootLoginName) VALUES ('root')");
                try
                {
                    Assert.Equal(0, reset.Initialized);
                    AdminSession s;
                    // An uninitialized database gives 12 for an admin session.
                    Assert.Equal(12, reset.OpenAdminSession("root", "", "", out s));
                    // Initialize with an empty password creates root, who then logs in with that
                    // empty password.
                    Assert.Equal(0, reset.Initialize(""));
                    Assert.Equal(1, reset.Initialized);
                    Assert.Equal(0, reset.CheckPartialLogon("root", "", "CAT MS", "Local Host"));
                }
                finally
                {
                    // Runs in finally, so a failed assert doesn't leave the database behind.
                    EngineDb.Run(cn, "DROP DATABASE IF EXISTS " + other);
                }
            }
        }
    }
}
