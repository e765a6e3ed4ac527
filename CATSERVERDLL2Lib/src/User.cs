using System;

namespace CATSERVERDLL2Lib
{
    /// <summary>
    /// One identity as Validator.GetUser reads it. OTP is the identity's current one time password
    /// (the fixed password for an identity on fixed password).
    /// </summary>
    public class User
    {
        public int UserID { get; internal set; }
        public string LoginName { get; internal set; } = "";
        public string Email { get; internal set; } = "";
        public string SMSNumber { get; internal set; } = "";
        public string SecretData { get; internal set; } = "";
        public string OTP { get; internal set; } = "";
        public int Administrator { get; internal set; }
        public int Enabled { get; internal set; }
        public int SMSEnabled { get; internal set; }
        public bool OnFixedPassword { get; internal set; }
        public DateTime ExpirationDate { get; internal set; }

        internal User()
        {
        }
    }
}
