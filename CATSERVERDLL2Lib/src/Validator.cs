using System;
using System.Data.Odbc;

namespace CATSERVERDLL2Lib
{
    /// <summary>
    /// The OTP engine. It connects over ODBC with "DSN=" + DSN and takes its settings from HKLM\Software\SyvaVex\Settings.
    /// Return codes: 0 no error, 1 user not found, 2 wrong password, 3 wrong OTP, 4 OTP already used, 5 database error,
    /// 6 user exists, 7 already initialized, 8 user disabled, 9 account expired, 10 not an administrator,
    /// 11 session not valid, 12 not initialized, 16 sent OTP expired.
    /// IsUser, GetUser and Initialized raise the database's exception; the other methods return 5.
    /// </summary>
    public class Validator
    {
        internal const string RootLoginName = "root";

        public string DSN { get; set; } = "";

        /// <summary>The SQL dialect the caller chose; every statement here is plain SQL with parameters, so it is kept as given.</summary>
        public DBTypeEnum DBType { get; set; } = DBTypeEnum.MYSQL;

        /// <summary>The licence key the caller validated; stored as given (the callers check it).</summary>
        public string RegKey { get; set; } = "";

        /// <summary>Non-zero once Initialize has run on the database.</summary>
        public int Initialized
        {
            get
            {
                using (OdbcConnection cn = Open())
                    return IsInitialized(cn) ? 1 : 0;
            }
        }

        /// <summary>
        /// Makes an empty database ready: the root administrator (login "root", password rootPassword) and the Server row,
        /// whichever of the two is missing.
        /// </summary>
        public int Initialize(string rootPassword)
        {
            try
            {
                using (OdbcConnection cn = Open())
                {
                    if (IsInitialized(cn)) return 7;
                    using (OdbcTransaction tr = cn.BeginTransaction())
                    {
                        if (FindUserID(cn, tr, RootLoginName) == 0)
                        {
                            DateTime now = DateTime.Now;
                            string random = OTPGenerator.NewRandom();
                            Exec(cn, tr, "INSERT INTO Users (LoginName, FullName, Password, Random, SecretData, CreationDate, ExpirationDate, " +
                                         "Enabled, Administrator, Creator, Email, Comment, UserAuthLevel) VALUES (?, ?, ?, ?, ?, ?, ?, 1, 1, ?, '', ?, 0)",
                                 RootLoginName, "Root Administrator", OTPGenerator.HashPassword(rootPassword ?? ""), random,
                                 OTPGenerator.SecretDataFromRandom(random), now, now.AddYears(1), RootLoginName, "System administrator");
                        }
                        using (var cmd = new OdbcCommand("SELECT COUNT(*) FROM Server", cn, tr))
                            if (Convert.ToInt32(cmd.ExecuteScalar()) == 0)
                                Exec(cn, tr, "INSERT INTO Server (InitDate, RootLoginName) VALUES (?, ?)", DateTime.Now, RootLoginName);
                        tr.Commit();
                    }
                    return 0;
                }
            }
            catch (OdbcException)
            {
                return 5;
            }
        }

        /// <summary>1 when the login name exists, 0 when it does not.</summary>
        public int IsUser(string loginName)
        {
            using (OdbcConnection cn = Open())
                return FindUserID(cn, null, loginName) != 0 ? 1 : 0;
        }

        /// <summary>Reads an identity into a User (null when it does not exist: return 1).</summary>
        public int GetUser(string loginName, out object user)
        {
            user = null;
            using (OdbcConnection cn = Open())
            {
                UserRow row = UserRow.Load(cn, loginName);
                if (row == null) return 1;
                if (row.StoredSecretData != row.SecretData)
                    Exec(cn, null, "UPDATE Users SET SecretData = ? WHERE UserID = ?", row.SecretData, row.UserID);
                EngineSettings s = EngineSettings.Load();
                user = new User
                {
                    UserID = row.UserID,
                    LoginName = row.LoginName,
                    Email = row.Email,
                    SMSNumber = row.SMSNumber,
                    SecretData = row.SecretData,
                    OTP = CurrentOTP(row, s),
                    Administrator = row.Administrator ? 1 : 0,
                    Enabled = row.Enabled ? 1 : 0,
                    SMSEnabled = row.SMSEnabled ? 1 : 0,
                    OnFixedPassword = row.OnFixedPassword,
                    ExpirationDate = row.ExpirationDate ?? DateTime.MaxValue
                };
                return 0;
            }
        }

        /// <summary>
        /// Checks password and OTP; on success writes a row to Logons and marks the OTP used.
        /// </summary>
        public int CheckLogon(string loginName, string password, string otp, string agent, string remoteAddress)
        {
            try
            {
                using (OdbcConnection cn = Open())
                {
                    EngineSettings s = EngineSettings.Load();
                    UserRow row = UserRow.Load(cn, loginName);
                    int rc = CheckAccount(cn, row, password, s);
                    if (rc != 0) return rc;
                    rc = CheckOTP(cn, row, otp, s, true);
                    if (rc != 0) return rc;
                    Exec(cn, null, "UPDATE Users SET FailedRequests = 0 WHERE UserID = ?", row.UserID);
                    Exec(cn, null, "INSERT INTO Logons (Date, UserID, UserAgent, RemoteAddress) VALUES (?, ?, ?, ?)",
                         DateTime.Now, row.UserID, Left(agent ?? "", 255), Left(remoteAddress ?? "", 255));
                    return 0;
                }
            }
            catch (OdbcException)
            {
                return 5;
            }
        }

        /// <summary>Checks the password alone (administrators, and the first step of sending an OTP).</summary>
        public int CheckPartialLogon(string loginName, string password, string agent, string remoteAddress)
        {
            try
            {
                using (OdbcConnection cn = Open())
                    return CheckAccount(cn, UserRow.Load(cn, loginName), password, EngineSettings.Load());
            }
            catch (OdbcException)
            {
                return 5;
            }
        }

        /// <summary>
        /// Opens an administrator's session after checking the administrator's password and current OTP
        /// (the OTP is checked but not marked used, so a program may open sessions again within the same minute).
        /// </summary>
        public int OpenAdminSession(string adminID, string adminPW, string adminOTP, out AdminSession session)
        {
            session = null;
            try
            {
                using (OdbcConnection cn = Open())
                {
                    if (!IsInitialized(cn)) return 12;
                    EngineSettings s = EngineSettings.Load();
                    UserRow row = UserRow.Load(cn, adminID);
                    if (row == null) return 1;
                    if (!row.Administrator) return 10;
                    int rc = CheckAccount(cn, row, adminPW, s);
                    if (rc != 0) return rc;
                    rc = CheckOTP(cn, row, adminOTP, s, false);
                    if (rc != 0) return rc;
                    Exec(cn, null, "UPDATE Users SET FailedRequests = 0 WHERE UserID = ?", row.UserID);
                    session = new AdminSession { AdminUserID = row.UserID, AdminLoginName = row.LoginName, DSN = DSN, Opened = DateTime.Now };
                    return 0;
                }
            }
            catch (OdbcException)
            {
                return 5;
            }
        }

        /// <summary>
        /// Adds an identity: enabled, expiring in ten years, with a new Random (so its own SecretData), not on SMS or fixed password.
        /// </summary>
        public int CreateUser(AdminSession session, string loginName, string fullName, string email, string password, bool administrator, string comment)
        {
            try
            {
                using (OdbcConnection cn = Open())
                {
                    int rc = CheckSession(cn, session);
                    if (rc != 0) return rc;
                    loginName = (loginName ?? "").Trim();
                    if (loginName.Length == 0) return 1;
                    if (FindUserID(cn, null, loginName) != 0) return 6;
                    DateTime now = DateTime.Now;
                    string random = OTPGenerator.NewRandom();
                    Exec(cn, null, "INSERT INTO Users (LoginName, FullName, Email, Password, Administrator, Comment, Random, SecretData, " +
                                   "CreationDate, ExpirationDate, Enabled, Creator) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, 1, ?)",
                         loginName, fullName ?? "", email ?? "", OTPGenerator.HashPassword(password ?? ""), administrator ? 1 : 0,
                         comment ?? "", random, OTPGenerator.SecretDataFromRandom(random), now, now.AddYears(10), session.AdminLoginName);
                    return 0;
                }
            }
            catch (OdbcException)
            {
                return 5;
            }
        }

        /// <summary>Sets an identity's password.</summary>
        public int SetPassword(AdminSession session, string loginName, string password)
        {
            try
            {
                using (OdbcConnection cn = Open())
                {
                    int rc = CheckSession(cn, session);
                    if (rc != 0) return rc;
                    int id = FindUserID(cn, null, loginName);
                    if (id == 0) return 1;
                    // An empty password is refused (2): the console's Update passes an empty password box and keeps the old one.
                    if (string.IsNullOrEmpty(password)) return 2;
                    Exec(cn, null, "UPDATE Users SET Password = ? WHERE UserID = ?", OTPGenerator.HashPassword(password), id);
                    return 0;
                }
            }
            catch (OdbcException)
            {
                return 5;
            }
        }

        // ---------------------------------------------------------------------------------------------------------

        private OdbcConnection Open()
        {
            var cn = new OdbcConnection("DSN=" + DSN);
            cn.Open();
            return cn;
        }

        /// <summary>Initialized: the Server row and the root administrator are there (a reset that empties Users undoes it).</summary>
        private static bool IsInitialized(OdbcConnection cn)
        {
            using (var cmd = new OdbcCommand("SELECT COUNT(*) FROM Server", cn))
                if (Convert.ToInt32(cmd.ExecuteScalar()) == 0) return false;
            return FindUserID(cn, null, RootLoginName) != 0;
        }

        private static int FindUserID(OdbcConnection cn, OdbcTransaction tr, string loginName)
        {
            using (var cmd = new OdbcCommand("SELECT UserID FROM Users WHERE LoginName = ?", cn, tr))
            {
                cmd.Parameters.AddWithValue("p0", (loginName ?? "").Trim());
                object v = cmd.ExecuteScalar();
                return v == null || v is DBNull ? 0 : Convert.ToInt32(v);
            }
        }

        internal static int Exec(OdbcConnection cn, OdbcTransaction tr, string sql, params object[] values)
        {
            using (var cmd = new OdbcCommand(sql, cn, tr))
            {
                for (int i = 0; i < values.Length; i++)
                {
                    object v = values[i];
                    if (v is DateTime)
                        cmd.Parameters.Add("p" + i, OdbcType.DateTime).Value = v;
                    else
                        cmd.Parameters.AddWithValue("p" + i, v ?? DBNull.Value);
                }
                return cmd.ExecuteNonQuery();
            }
        }

        /// <summary>User exists, enabled, not expired, password right (failures counted, see CountFailure).</summary>
        private int CheckAccount(OdbcConnection cn, UserRow row, string password, EngineSettings s)
        {
            if (row == null) return 1;
            if (!row.Enabled) return 8;
            if (row.ExpirationDate.HasValue && row.ExpirationDate.Value < DateTime.Now) return 9;
            if (!OTPGenerator.CheckPassword(row.PasswordHash, password ?? ""))
                return CountFailure(cn, row, s, 2);
            return 0;
        }

        /// <summary>
        /// Counts a failed password or OTP in FailedRequests. When MaxLoginTries (registry, 0 = no limit) is reached the
        /// identity is disabled (the console's Enable clears the count); the root administrator is never disabled this way.
        /// </summary>
        private int CountFailure(OdbcConnection cn, UserRow row, EngineSettings s, int rc)
        {
            Exec(cn, null, "UPDATE Users SET FailedRequests = FailedRequests + 1 WHERE UserID = ?", row.UserID);
            if (s.MaxLoginTries > 0 && row.FailedRequests + 1 >= s.MaxLoginTries &&
                !string.Equals(row.LoginName, RootLoginName, StringComparison.OrdinalIgnoreCase))
                Exec(cn, null, "UPDATE Users SET Enabled = 0 WHERE UserID = ?", row.UserID);
            return rc;
        }

        /// <summary>Which OTP an identity uses: fixed password, SMS (never for an administrator) or the token's clock OTP.</summary>
        private static bool IsSMSUser(UserRow row)
        {
            return row.SMSEnabled && !row.OnFixedPassword && !row.Administrator;
        }

        private static string CurrentOTP(UserRow row, EngineSettings s)
        {
            if (row.OnFixedPassword)
                return OTPGenerator.Compute(row.SecretData, OTPGenerator.FixedPasswordCounter, s.OTPLength, s.OTPType);
            if (IsSMSUser(row))
                return OTPGenerator.Compute(row.SecretData, OTPGenerator.SMSCounter, s.OTPLength, s.OTPType);
            return OTPGenerator.Compute(row.SecretData, OTPGenerator.MinuteCounter(DateTime.Now), s.OTPLength, s.OTPType);
        }

        /// <summary>
        /// Fixed password: the OTP must equal it. SMS: the OTP sent (from the current Random), refused with 16 once
        /// SentOTPValidTime minutes have passed since LastSMSSentDate and with 4 when that Random's OTP was used already.
        /// Token: an OTP of a minute from now - ClockGraceMinus to now + ClockGracePlus; one of a minute not later than
        /// the last accepted one is refused with 4. markUsed records the accepted OTP.
        /// </summary>
        private int CheckOTP(OdbcConnection cn, UserRow row, string otp, EngineSettings s, bool markUsed)
        {
            otp = (otp ?? "").Trim().ToUpperInvariant();
            if (row.OnFixedPassword)
            {
                if (otp != CurrentOTP(row, s)) return CountFailure(cn, row, s, 3);
                return 0;
            }
            if (IsSMSUser(row))
            {
                if (otp != CurrentOTP(row, s)) return CountFailure(cn, row, s, 3);
                if (!row.LastSMSSentDate.HasValue || row.LastSMSSentDate.Value.AddMinutes(s.SentOTPValidTime) < DateTime.Now) return 16;
                if (row.UsedRandom != null && row.UsedRandom == row.Random) return 4;
                // The mark is set only if no other logon set it meanwhile.
                if (markUsed && Exec(cn, null, "UPDATE Users SET UsedRandom = ? WHERE UserID = ? AND (UsedRandom IS NULL OR UsedRandom <> ?)",
                                     row.Random ?? "", row.UserID, row.Random ?? "") == 0) return 4;
                return 0;
            }
            long now = OTPGenerator.MinuteCounter(DateTime.Now);
            bool used = false;
            for (long step = now - s.ClockGraceMinus; step <= now + s.ClockGracePlus; step++)
            {
                if (OTPGenerator.Compute(row.SecretData, step, s.OTPLength, s.OTPType) != otp) continue;
                if (step <= row.LastOTPStep) { used = true; continue; }
                if (markUsed && Exec(cn, null, "UPDATE Users SET LastOTPStep = ? WHERE UserID = ? AND LastOTPStep < ?", step, row.UserID, step) == 0)
                    return 4;
                return 0;
            }
            if (used) return 4;
            return CountFailure(cn, row, s, 3);
        }

        private int CheckSession(OdbcConnection cn, AdminSession session)
        {
            if (session == null || session.AdminUserID == 0 || !string.Equals(session.DSN, DSN, StringComparison.OrdinalIgnoreCase))
                return 11;
            if (!IsInitialized(cn)) return 12;
            using (var cmd = new OdbcCommand("SELECT COUNT(*) FROM Users WHERE UserID = ? AND Administrator = 1 AND Enabled = 1", cn))
            {
                cmd.Parameters.AddWithValue("p0", session.AdminUserID);
                if (Convert.ToInt32(cmd.ExecuteScalar()) == 0) return 11;
            }
            return 0;
        }

        private static string Left(string s, int n)
        {
            return s.Length > n ? s.Substring(0, n) : s;
        }
    }
}
