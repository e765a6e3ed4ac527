using System;

namespace CATSERVERDLL2Lib
{
    public class Validator
    {
        public string DSN { get; set; } = "";
        public DBTypeEnum DBType { get; set; } = DBTypeEnum.MYSQL;
        public string RegKey { get; set; } = "";
        public int Initialized { get { throw new NotImplementedException(); } }
        public int Initialize(string rootPassword) { throw new NotImplementedException(); }
        public int IsUser(string loginName) { throw new NotImplementedException(); }
        public int GetUser(string loginName, out object user) { throw new NotImplementedException(); }
        public int CheckLogon(string loginName, string password, string otp, string agent, string remoteAddress) { throw new NotImplementedException(); }
        public int CheckPartialLogon(string loginName, string password, string agent, string remoteAddress) { throw new NotImplementedException(); }
        public int OpenAdminSession(string adminID, string adminPW, string adminOTP, out AdminSession session) { throw new NotImplementedException(); }
        public int CreateUser(AdminSession session, string loginName, string fullName, string email, string password, bool administrator, string comment) { throw new NotImplementedException(); }
        public int SetPassword(AdminSession session, string loginName, string password) { throw new NotImplementedException(); }
    }
}
