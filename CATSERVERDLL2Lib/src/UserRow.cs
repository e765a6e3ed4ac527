/*
 * Load selects the Users row matching the trimmed login name through a parameter and copies its
 * columns into a UserRow, returning null when no row matches. Str, Bool and Date turn each
 * provider value into a string, a flag or an optional date, reading DBNull as "", false or null.
 * SecretData is then recomputed from Random instead of being taken from the column, whose value
 * stays in StoredSecretData; Validator.GetUser writes the recomputed value back when the two
 * differ.
 */
using System;
using System.Data.Odbc;

namespace CATSERVERDLL2Lib
{
    /// <summary>The columns of one Users row that the engine works with.</summary>
    internal class UserRow
    {
        internal int UserID;
        internal string LoginName;
        internal string PasswordHash;
        /// <summary>
        /// Random and UsedRandom stay null for DBNull rather than "", unlike the Str columns, so
        /// CheckOTP's null test on UsedRandom sees an unset mark. SecretDataFromRandom hashes a
        /// null Random as "".
        /// </summary>
        internal string Random;
        internal string StoredSecretData;
        internal string SecretData;
        internal bool Enabled;
        internal bool Administrator;
        internal bool SMSEnabled;
        internal bool OnFixedPassword;
        internal DateTime? ExpirationDate;
        internal DateTime? LastSMSSentDate;
        internal string Email;
        internal string SMSNumber;
        internal int FailedRequests;
        internal long LastOTPStep;
        internal string UsedRandom;

        internal static UserRow Load(OdbcConnection cn, string loginName)
        {
            const string sql = "SELECT UserID, LoginName, Password, Random, SecretData, Enabled, Administrator, SMSEnabled, OnFixedPassword, " +
                               "ExpirationDate, LastSMSSentDate, Email, SMSNumber, FailedRequests, LastOTPStep, UsedRandom " +
                               "FROM Users WHERE LoginName = ?";
            using (var cmd = new OdbcCommand(sql, cn))
            {
                // The name is trimmed the same way as in FindUserID, so " root " and "root" find
                // the same row.
                cmd.Parameters.AddWithValue("p0", (loginName ?? "").Trim());
                using (OdbcDataReader r = cmd.ExecuteReader())
                {
                    if (!r.Read()) return null;
                    var u = new UserRow
                    {
                        UserID = Convert.ToInt32(r["UserID"]),
                        LoginName = Str(r["LoginName"]),
                        PasswordHash = Str(r["Password"]),
                        Random = r["Random"] is DBNull ? null : Convert.ToString(r["Random"]),
                        StoredSecretData = Str(r["SecretData"]),
                        Enabled = Bool(r["Enabled"]),
                        Administrator = Bool(r["Administrator"]),
                        SMSEnabled = Bool(r["SMSEnabled"]),
                        OnFixedPassword = Bool(r["OnFixedPassword"]),
                        ExpirationDate = Date(r["ExpirationDate"]),
                        LastSMSSentDate = Date(r["LastSMSSentDate"]),
                        Email = Str(r["Email"]),
                        SMSNumber = Str(r["SMSNumber"]),
                        FailedRequests = r["FailedRequests"] is DBNull ? 0 : Convert.ToInt32(r["FailedRequests"]),
                        LastOTPStep = r["LastOTPStep"] is DBNull ? 0 : Convert.ToInt64(r["LastOTPStep"]),
                        UsedRandom = r["UsedRandom"] is DBNull ? null : Convert.ToString(r["UsedRandom"])
                    };
                    u.SecretData = OTPGenerator.SecretDataFromRandom(u.Random);
                    return u;
                }
            }
        }

        private static string Str(object v)
        {
            return v is DBNull || v == null ? "" : Convert.ToString(v);
        }

        private static bool Bool(object v)
        {
            if (v is DBNull || v == null) return false;
            if (v is bool) return (bool)v;
            // A byte array counts as true when any byte is non-zero, so {0x00} is false and {0x00,
            // 0x01} is true.
            if (v is byte[]) { foreach (byte b in (byte[])v) if (b != 0) return true; return false; }
            // "True" or "false" parses here; any other string, such as "1", falls through to
            // Convert.ToInt64, which throws on text that is not a number.
            if (v is string) { bool b; if (bool.TryParse((string)v, out b)) return b; }
            return Convert.ToInt64(v) != 0;
        }

        private static DateTime? Date(object v)
        {
            if (v is DBNull || v == null) return null;
            // An unconvertible value gives null, so a bad ExpirationDate reads as no expiration,
            // which CheckAccount does not refuse.
            try { return Convert.ToDateTime(v); } catch (Exception) { return null; }
        }
    }
}
