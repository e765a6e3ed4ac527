using System;

namespace CATSERVERDLL2Lib
{
    /// <summary>
    /// An administrator's session, opened by Validator.OpenAdminSession after the administrator's password
    /// and OTP were checked. CreateUser and SetPassword take it.
    /// </summary>
    public class AdminSession
    {
        internal int AdminUserID;
        internal string AdminLoginName;
        internal string DSN;
        internal DateTime Opened;

        internal AdminSession()
        {
        }
    }
}
