/*
 * Authenticates one RADIUS login against the validator library and, depending on configuration, an
 * Active Directory bind, and can also start delivery of a fresh one-time password. Authenticate
 * drives the whole flow. It sets up a new Validator from GlobalValues, checks that the user
 * exists, is enabled and is not expired, then has getOTP split the submitted password into an AD
 * part and an OTP part. It then either verifies both factors in one step, or checks the first
 * factor, writes a new random value, re-reads the user and hands the message to a background
 * sender thread. Results are 0 accept, 1 reject, 2 OTP sent and 3 sending not recorded, and
 * ErrorMsg carries the reason.
 */
using System;
using System.DirectoryServices;
using LANTATRA.Utils;


namespace LANTATRA.Radius
{
    public static class CATAuthenticator
    {
        /// <summary>
        /// getOTP fills this field and m_Otp, and Authenticate reads them later in the same call.
        /// Being thread-static, each thread that handles a request keeps its own pair.
        /// </summary>
        [ThreadStatic]
        static string m_ADPW;
        [ThreadStatic]
        static string m_Otp;

        /// <summary>
        /// Unlike the two fields above, this one is a single static shared by all threads.
        /// Authenticate, getOTP and ADAuthenticateUser each clear it when they start, and later
        /// steps either overwrite it or prepend their own text to it.
        /// </summary>
        static string _errmsg = "";

        /// <summary>
        /// Gets the error message for the last password authentication that failed. Please note
        /// next time CATAuthenticator::Authenticate() is called, this property might get
        /// overwritten, and contain a new error message.
        /// </summary>
        public static string ErrorMsg
        {
            get { return _errmsg; }
        }

        /// <summary>
        /// Returns 0 when both factors check out, 1 on any rejection or exception, 2 after a send
        /// thread was started and LastSMSSentDate was updated, and 3 when that update failed. Every
        /// early return leaves a reason in _errmsg. The RADIUS handler turns 2 into an
        /// Access-Challenge and 1 or 3 into an Access-Reject.
        /// </summary>
        public static int Authenticate(string strUserName, string strUserPassword, string strRemoteAddress)
        {
            int ret = 0;
            _errmsg = "";

            CATSERVERDLL2Lib.Validator m_Validator;
            CATSERVERDLL2Lib.User m_User;
            // A new Validator is built on every call, so no connection or state is kept between
            // requests.
            m_Validator = new CATSERVERDLL2Lib.Validator();

            try
            {
                // GlobalValues.DBType 1 selects MSSQL and 2 selects MYSQL. Any other value, 0
                // included, falls back to MSACCESS.
                switch (LANTATRA.Utils.GlobalValues.DBType)
                {
                        case 1:
                            m_Validator.DBType = CATSERVERDLL2Lib.DBTypeEnum.MSSQL;
                            break;
                        case 2:
                            m_Validator.DBType  = CATSERVERDLL2Lib.DBTypeEnum.MYSQL;
                            break;
                        default:
                            m_Validator.DBType  = CATSERVERDLL2Lib.DBTypeEnum.MSACCESS;
                            break;
                }

                m_Validator.DSN = LANTATRA.Utils.GlobalValues.DefaultDSN;
            }
            catch (Exception e)
            {
                _errmsg = "Failed to init CAT AS. Reason: " + e.Message;
                ret = 1;
                return ret;
            }

            try
            {
                // Initialized reports 0 when the validator is not set up, and any nonzero value
                // lets the call continue. ret is reused for each later step.
                ret = m_Validator.Initialized;
                if (ret == 0)
                {
                    _errmsg = "CAT AS is not Initialized.";
                    ret = 1;
                    return ret;
                }
            }
            catch (Exception e)
            {
                ret = 1;
                _errmsg = "CAT Authenticator error. Could not check Initialized. Error: " + e.Message;
                return ret;
            }

            /* verify that the user exist */
            try
            {
                // IsUser returns 0 for an unknown login. That case gets the same wording the
                // handler sends back for every reject.
                ret = m_Validator.IsUser(strUserName);
                if (ret == 0)
                {
                    _errmsg = "Invalid User-Name and/or User-Password.";
                    ret = 1;
                    return ret;
                }
            }
            catch (Exception e)
            {
                _errmsg = "CAT Authenticator error. Could not check IsUser. Error: " + e.Message;
                ret = 1;
                return ret;
            }

            

            object objUser;

            // GetUser's return code is stored but not tested. Only an exception from the call or
            // from the cast to User counts as a failure here.
            ret = 0;
            /* get the user data */
            try
            {
                ret = m_Validator.GetUser(strUserName, out objUser);
                m_User = (CATSERVERDLL2Lib.User)objUser;
                LANTATRA.Utils.LogManagement.AddToLog("Found user.", false, "");
            }
            catch (Exception e)
            {
                _errmsg = "Validator: Error getting to user data.Reason: " + e.Message;
                ret = 1;
                return ret;
            }

            // Enabled is an integer flag, and 0 means the account is switched off.
            if (m_User.Enabled == 0)
            {
                _errmsg = "User is disabled.";
                return 1;
            }


            // The expiry is compared with the local clock. An expiration time that has already
            // passed rejects the login, and one equal to now still passes. The message is the same
            // one used for a disabled account.
            DateTime dtExpirationDate = m_User.ExpirationDate;
            if (dtExpirationDate.CompareTo(DateTime.Now) < 0)
            {
                // Expired Account
                _errmsg = "User is disabled.";
                return 1;
            }

            // getOTP clears _errmsg itself, so the text after "Reason:" is only the exception
            // message from its split step.
            if (!getOTP(strUserPassword))
            {
                _errmsg = "Failed to parse AD PW and OTP. Reason: " + _errmsg;
                return 1;
            }    

            
            bool bUseADLogin = false;
            bool bUseASPSendOTPService = false;
            bool bUseSendOTPService = true;
            string strUserOTPPassword = "";

            // Both settings are compared case-insensitively with "TRUE". Any other text, such as
            // "yes", counts as off.
            if ((GlobalValues.ADAuthEnabled.ToUpper().Equals("TRUE")) || (GlobalValues.UsingFixedPW.ToUpper().Equals("TRUE")))
            {
                bUseADLogin = true;
            }

            /* check if we should send SMS to the customer if he is entering the pw or using the fixed pw */
            if ((m_User.SMSEnabled == 0) || (LANTATRA.Utils.GlobalValues.EnableSendOTPService.ToUpper().Equals("FALSE")))
            {
                // Sending is disabled when the user's SMSEnabled flag is 0 or when
                // EnableSendOTPService reads "FALSE" in any case. Any other setting value leaves
                // it on.
                bUseSendOTPService = false;
            }

            // bUseASPSendOTPService is false in one case only: sending is on, AD or fixed-password
            // login is on, and one of the two parsed parts is empty. That is the one-factor
            // submission that leads to issuing a new OTP. Example with separator ",":
            // "Secret1,AB12" gives two non-empty parts and a direct check. "Secret1" gives an
            // empty AD part and takes the issuing branch.
            if ((!bUseSendOTPService) || (bUseSendOTPService && !bUseADLogin) || (bUseSendOTPService && bUseADLogin && (m_ADPW.Length > 0 && m_Otp.Length > 0)))
            {
                bUseASPSendOTPService = true;
            }

            // "NoPassword" is the password handed to CheckLogon, unless fixed-password mode
            // replaces it with the parsed first part.
            strUserOTPPassword = "NoPassword";
            if (bUseASPSendOTPService)
            {
                // The AD password is verified here only when AD auth is on and UseADForSMSOnly
                // reads "FALSE". With any other UseADForSMSOnly value this path skips the bind and
                // relies on CheckLogon alone.
                if (LANTATRA.Utils.GlobalValues.ADAuthEnabled.ToUpper().Equals("TRUE") && LANTATRA.Utils.GlobalValues.UseADForSMSOnly.ToUpper().Equals("FALSE"))
                {
                    if (!ADAuthenticateUser(LANTATRA.Utils.GlobalValues.ADDomainPath, strUserName, m_ADPW))
                    {
                        // _errmsg holds the bind's exception text from ADAuthenticateUser, and the
                        // password itself is masked.
                        _errmsg = "AD Authentication failed: 556 . ID: " + strUserName + " ADPW: *****" + " Reason: " + _errmsg;
                        return 1;
                    }
                    else
                    {
                        LANTATRA.Utils.LogManagement.AddToLog("AD Authentication finished successfully.", false, "");
                        
                    }
                }
                if (LANTATRA.Utils.GlobalValues.UsingFixedPW.ToUpper().Equals("TRUE"))
                {
                    strUserOTPPassword = m_ADPW;
                }


                try
                {
                    // The OTP is upper-cased before validation. A nonzero validator code is
                    // translated by GetErrorString and then reported to the caller as the generic
                    // 1.
                    ret = m_Validator.CheckLogon(strUserName, strUserOTPPassword, m_Otp.ToUpper(), "CAT Radius", strRemoteAddress);
                    if (ret != 0)
                    {
                        _errmsg = GetErrorString(ret);
                        ret = 1;
                        return ret;
                    }
                }
                catch (Exception e)
                {
                    _errmsg = "Validator CheckLogon error: " + e.Message;
                    ret = 1;
                    return ret;
                }
                return 0;
            }
            else
            {
                // Reached only when login with a first factor is configured, sending is enabled,
                // and one of the two parsed parts came back empty. A successful first-factor check
                // issues and dispatches a new OTP. A failed one falls back to treating the input
                // as an OTP.
                int nErrorcode;
                bool bADLoginSucceed = false;
                if (GlobalValues.ADAuthEnabled.ToUpper().Equals("TRUE"))
                {
                    // When no separator was found, m_Otp holds the whole entered text, so the bind
                    // tests that text as the AD password.
                    if (!ADAuthenticateUser(LANTATRA.Utils.GlobalValues.ADDomainPath, strUserName, m_Otp))
                    {
                        // A failed bind is only logged here. It leads to the CheckLogon fallback
                        // further down, not to an immediate reject.
                        LANTATRA.Utils.LogManagement.AddToLog("AD Authentication failed: 556 . ID: " + strUserName + " ADPW: *****" + " Reason: " + _errmsg, false, "");
                        bADLoginSucceed = false;
                    }
                    else
                    {
                        bADLoginSucceed = true;
                        LANTATRA.Utils.LogManagement.AddToLog("AD Authentication finished successfully.", false, "");
                    }
                }
                else
                {
                    // Check first the password the user entered before the separator
                    try
                    {
                        // This branch runs only in fixed-password mode, because bUseADLogin had to
                        // be true while AD auth is off. CheckPartialLogon checks only the part
                        // before the separator.
                        nErrorcode = m_Validator.CheckPartialLogon(strUserName, m_ADPW, "CAT Radius", strRemoteAddress);
                        if (nErrorcode != 0)
                        {
                            LANTATRA.Utils.LogManagement.AddToLog("AD Authentication failed: " + GetErrorString(nErrorcode), false, "");
                            bADLoginSucceed = false;
                        }
                        else
                        {
                            bADLoginSucceed = true;
                        }
                    }
                    catch (Exception e)
                    {
                        LANTATRA.Utils.LogManagement.AddToLog("AD Authentication failed: " + e.Message, false, "");
                        bADLoginSucceed = false;
                    }
                
                    
                }
                //Start SendSMS thread
                if (bADLoginSucceed)
                {
                    string NewUserOTP, SMSUpdateSQLCmd;
                    NewUserOTP = "";

                    // A new 15-character random value is written to the user's Random column. The
                    // login name has its single quotes doubled for the SQL literal. If the write
                    // fails, no message is sent and 1 is returned.
                    NewUserOTP = LANTATRA.Utils.GeneralUtils.CreateRandomString(15);
                    SMSUpdateSQLCmd = "UPDATE Users SET Users.Random = '" + NewUserOTP + "' WHERE LoginName = '" + strUserName.Replace("'", "''") + "'";
                    if (!LANTATRA.Utils.GeneralUtils.ExecuteSQL(SMSUpdateSQLCmd, GlobalValues.DefaultDSN))
                    {
                        LANTATRA.Utils.LogManagement.AddToLog("Could not generate new OTP.", false, "");
                        _errmsg="Could not generate new OTP.";
                        return 1;
                    }

                    try{
                        // The user is read again after the update, so the OTP placed in the
                        // message comes from the refreshed record.
                        ret = m_Validator.GetUser(strUserName, out objUser);
                        m_User = (CATSERVERDLL2Lib.User)objUser;
                    }
                    catch (Exception e)
                    {
                        _errmsg = "Validator: Error getting to user data after updating SD.Reason: " + e.Message;
                        ret = 1;
                        return ret;
                    }

                    /* prepare the SMS message if a message is entered into the registry, add sent message bebore */
                    string strOTP;
                    // By default the message is the bare OTP. A configured SentOTPMessage either
                    // embeds it or comes before it.
                    strOTP = m_User.OTP;

                    if (GlobalValues.SentOTPMessage.Length > 0)
                    {
                        /* If the registry sentsmsmessage value contain '@@OTP' use it as a indicator where the
                         * OTP number should be. Otherwise place the OTP in front of the SMS Sent messageP
                         */
                        if (GlobalValues.SentOTPMessage.ToUpper().IndexOf("@@OTP") >= 0)
                        {
                            // The marker is matched ignoring case. Example: template "Code: @@otp"
                            // and OTP "K3J9" give "Code: K3J9". Without a marker the same OTP with
                            // template "Code" gives "Code K3J9".
                            strOTP = System.Text.RegularExpressions.Regex.Replace(GlobalValues.SentOTPMessage, "@@OTP", m_User.OTP, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                        }
                        else
                        {
                            strOTP = GlobalValues.SentOTPMessage + " " + strOTP;
                        }
                    }
                    

                    /* create a default sentsms parameters */
                    string strSMSParams = "";

                    try
                    {
                        // Start sending OTP User SMS In thread, that within it invokes sending email
                        // if necessary, and update the log for that action
                        switch (GlobalValues.SendOTPBy)
                        {
                            case "SMS":
                                
                                break;
                            case "EMAIL":
                                // Each value is URL-escaped, while SMSSendByEmailParameters is
                                // appended as configured. The whole query string is the sole
                                // argument passed to the email thread.
                                strSMSParams = "Content=OTP&fromemail=" + Uri.EscapeDataString(GlobalValues.DefaultFromEmail) + "&email=" + Uri.EscapeDataString(m_User.Email) + "&subject=" + Uri.EscapeDataString(GlobalValues.DefaultSubject) +
                                               "&smsmessage=" + Uri.EscapeDataString(strOTP) + "&userid=" + m_User.UserID.ToString() + "&username=" + Uri.EscapeDataString(strUserName) + GlobalValues.SMSSendByEmailParameters;
                                System.Threading.Thread _t3 = null;
                                try
                                {
                                    _t3 = new System.Threading.Thread(
                                        new System.Threading.ParameterizedThreadStart(EmailManager.SendEmailWithParameters));
                                    _t3.Start(strSMSParams);
                                }
                                catch (Exception e)
                                {
                                    _errmsg = "Failed to start the Send SMS by Email thread. Reason: " + e.Message;
                                    ret = 1;
                                    return ret;
                                }
                                break;
                            case "ASP":
                                if(LANTATRA.Utils.GlobalValues.SMSIsSentUsingEmail)
                                {
                                    // This is SMS delivered through an email gateway. The email,
                                    // fromemail and subject keys are added only when the
                                    // configured extra parameters do not already supply them.
                                    // Email is also skipped when those extra parameters are empty.
                                    strSMSParams = "Content=OTP&cellularno=" + m_User.SMSNumber + 
                                                   "&smsmessage=" + Uri.EscapeDataString(strOTP) + "&userid=" + m_User.UserID.ToString() + "&username=" + Uri.EscapeDataString(strUserName) + GlobalValues.SMSSendByEmailParameters;
                                
                                    if (GlobalValues.SMSSendByEmailParameters.ToLower().IndexOf("&email=") < 0 && GlobalValues.SMSSendByEmailParameters.Length > 0)
                                    {
                                        strSMSParams += "&email=" + Uri.EscapeDataString(m_User.Email);
                                    }

                                    if (GlobalValues.SMSSendByEmailParameters.ToLower().IndexOf("&fromemail=") < 0 && GlobalValues.DefaultFromEmail.Length > 0)
                                    {
                                        strSMSParams += "&fromemail=" + GlobalValues.DefaultFromEmail;
                                    }

                                    if (GlobalValues.SMSSendByEmailParameters.ToLower().IndexOf("&subject=") < 0)
                                    {
                                        strSMSParams += "&subject=" + Uri.EscapeDataString(GlobalValues.DefaultSubject);
                                    }

                                    // IsParametersStringValid sets _errmsg itself before this
                                    // returns 1. No thread is started for a rejected parameter
                                    // string.
                                    if (!IsParametersStringValid(strSMSParams))
                                    {
                                        return 1;
                                    }

                                    System.Threading.Thread _t4 = null;
                                    try
                                    {
                                        _t4 = new System.Threading.Thread(
                                            new System.Threading.ParameterizedThreadStart(EmailManager.SendSMSbyEmail));
                                        _t4.Start(strSMSParams);
                                    }
                                    catch (Exception e)
                                    {
                                        _errmsg = "Failed to start the Send SMS by Email thread. Reason: " + e.Message;
                                        ret = 1;
                                        return ret;
                                    }
                                }
                                else
                                {
                                    // This builds a full URL: UsingASPURL, the escaped fields,
                                    // then SMSSendByASPParameters. Escaped values cannot contain a
                                    // literal "&email=", so the check below finds the key only in
                                    // the URL or in the configured extras.
                                    strSMSParams = GlobalValues.UsingASPURL + "?Content=OTP&cellularno=" + Uri.EscapeDataString(m_User.SMSNumber) + 
                                                "&smsmessage=" + Uri.EscapeDataString(strOTP) + "&userid=" + m_User.UserID.ToString() + "&username=" + Uri.EscapeDataString(strUserName) + GlobalValues.SMSSendByASPParameters;
                                    if (strSMSParams.ToLower().IndexOf("&email=") < 0)
                                    {
                                        strSMSParams += "&email=" + Uri.EscapeDataString(m_User.Email);
                                    }

                                    System.Threading.Thread _t2 = null;
                                    try
                                    {
                                        _t2 = new System.Threading.Thread(
                                            new System.Threading.ParameterizedThreadStart(ASPManager.ExecuteASP));
                                        _t2.Start(strSMSParams);
                                    }
                                    catch (Exception e)
                                    {
                                        _errmsg = "Failed to start the Send SMS by Email thread. Reason: " + e.Message;
                                        ret = 1;
                                        return ret;
                                    }
                                }

                                break;
                            default:
                                // This is the same URL construction and ASP thread as the
                                // non-email ASP case above.
                                strSMSParams = GlobalValues.UsingASPURL + "?Content=OTP&cellularno=" + Uri.EscapeDataString(m_User.SMSNumber) + 
                                                "&smsmessage=" + Uri.EscapeDataString(strOTP) + "&userid=" + m_User.UserID.ToString() + "&username=" + Uri.EscapeDataString(strUserName) + GlobalValues.SMSSendByASPParameters;
                                if (strSMSParams.ToLower().IndexOf("&email=") < 0)
                                {
                                    strSMSParams += "&email=" + Uri.EscapeDataString(m_User.Email);
                                }

                                System.Threading.Thread _t1 = null;
                                try
                                {
                                    _t1 = new System.Threading.Thread(
                                        new System.Threading.ParameterizedThreadStart(ASPManager.ExecuteASP));
                                    _t1.Start(strSMSParams);
                                }
                                catch (Exception e)
                                {
                                    _errmsg = "Failed to start the Send SMS by Email thread. Reason: " + e.Message;
                                    ret = 1;
                                    return ret;
                                }
                                break;


                        }
                        
                    }
                    catch (Exception e)
                    {
                        // This outer catch covers exceptions thrown while building the parameter
                        // strings, such as reading fields of the re-read user.
                        _errmsg = "Sending SMS failed: " + e.Message;
                        return 1;
                    }

                    /*
                    * Updating LastSentSMS field, although the SMS was not sent yet
                    */
                    string LastSMSSentUpdateSQLCmd1;
                    // The send date is stamped with the current time, formatted for the configured
                    // DBType, as soon as the thread starts. A successful write yields 2 and a
                    // failed write yields 3. _errmsg then holds a status line rather than an
                    // error.
                    LastSMSSentUpdateSQLCmd1 = "UPDATE Users SET Users.LastSMSSentDate = '" + LANTATRA.Utils.GeneralUtils.GetDateStrValue(DateTime.Now, LANTATRA.Utils.GlobalValues.DBType) + "' WHERE LoginName = '" + strUserName.Replace("'", "''") + "'";
                    if (LANTATRA.Utils.GeneralUtils.ExecuteSQL(LastSMSSentUpdateSQLCmd1, GlobalValues.DefaultDSN))
                    {
                        LANTATRA.Utils.LogManagement.AddToLog("Updated user SMS details: " + m_User.LoginName + ", Phone: " + m_User.SMSNumber, false, "");
                        _errmsg = "Updated successfuly user SMS details: " + m_User.LoginName;
                        return 2;
                    }
                    else
                    {
                        LANTATRA.Utils.LogManagement.AddToLog("Failed to update user SMS details: " + m_User.LoginName + ", Phone: " + m_User.SMSNumber, false, "");
                        _errmsg = "Failed to update user SMS details: " + m_User.LoginName;
                        return 3;
                    }
                }
                else
                {
                    // When the first factor failed, the entered value is checked as an OTP with
                    // the fixed "NoPassword" password, so the OTP alone can still complete the
                    // login.
                    strUserOTPPassword = "NoPassword";


                    try
                    {
                        ret = m_Validator.CheckLogon(strUserName, strUserOTPPassword, m_Otp.ToUpper(), "CAT Radius", strRemoteAddress);
                        if (ret != 0)
                        {
                            _errmsg = GetErrorString(ret);
                            ret = 1;
                            return ret;
                        }
                    }
                    catch (Exception e)
                    {
                        _errmsg = "Validator CheckLogon error: " + e.Message;
                        ret = 1;
                        return ret;
                    }

                    /*
                    * Updating LastSentSMS field, although the SMS was not sent since the user succefully authenticated!
                    */
                    string LastSMSSentUpdateSQLCmd2;
                    // After a successful OTP-only login the send date is moved ten years into the
                    // past. The outcome of this write is ignored and 0 is returned either way.
                    LastSMSSentUpdateSQLCmd2 = "UPDATE Users SET Users.LastSMSSentDate = '" + LANTATRA.Utils.GeneralUtils.GetDateStrValue(DateTime.Now.AddYears(-10), LANTATRA.Utils.GlobalValues.DBType) + "' WHERE LoginName = '" + strUserName.Replace("'", "''") + "'";
                    LANTATRA.Utils.GeneralUtils.ExecuteSQL(LastSMSSentUpdateSQLCmd2, GlobalValues.DefaultDSN);
                }
                return 0;
            }
            
        }

        /// <summary>
        /// Inspects the finished SMS-by-email query string. It requires a valid fromemail, a
        /// numeric cellularno, and non-empty subject and smsmessage. bcc and cc are optional but
        /// must be valid when present. Each lookup runs on an upper- or lower-cased copy, so the
        /// values are tested in that case. The first failure sets _errmsg and returns false.
        /// </summary>
        private static bool IsParametersStringValid(string parameters)
        {
            string param = "";

            param = LANTATRA.Utils.GeneralUtils.getVariable("FROMEMAIL=", parameters.ToUpper());
            if (!LANTATRA.Utils.GeneralUtils.IsValidEmail(param))
            {
                _errmsg = "FromEmail is not a valid Email: " + param;
                return false;
            }

            param = LANTATRA.Utils.GeneralUtils.getVariable("cellularno=", parameters.ToLower());
            if (!LANTATRA.Utils.GeneralUtils.IsNumeric(param))
            {
                _errmsg = "Cellular No is empty or not valid: " + param;
                return false;
            }

            param = LANTATRA.Utils.GeneralUtils.getVariable("bcc=", parameters.ToLower());
            if (param.Length > 0)
            {
                if (!LANTATRA.Utils.GeneralUtils.IsValidEmail(param))
                {
                    _errmsg = "BCC is not a valid Email: " + param;
                    return false;
                }
            }

            param = LANTATRA.Utils.GeneralUtils.getVariable("cc=", parameters.ToLower());
            if (param.Length > 0)
            {
                if (!LANTATRA.Utils.GeneralUtils.IsValidEmail(param))
                {
                    _errmsg = "CC is not a valid Email: " + param;
                    return false;
                }
            }

            param = LANTATRA.Utils.GeneralUtils.getVariable("subject=", parameters.ToLower());
            if (param.Length == 0)
            {
                _errmsg = "Subject is empty or not valid: " + param;
                return false;
            }

            param = LANTATRA.Utils.GeneralUtils.getVariable("smsmessage=", parameters.ToLower());
            if (param.Length == 0)
            {
                _errmsg = "SMS Message is empty or not valid: " + param;
                return false;
            }

            return true;

        }

        /// <summary>
        /// Turns validator result codes into text. Codes with no case, such as 12, come back as
        /// "Unknown error 12".
        /// </summary>
        private static string GetErrorString(int rc)
        {
            switch (rc)
            {
                case 0:
                    {
                        return "No error";
                    }
                case 1:
                    {
                        return "User name not found";
                    }
                case 2:
                    {
                        return "Wrong password";
                    }
                case 3:
                    {
                        return "Wrong one time password";
                    }
                case 4:
                    {
                        return "One time password already used";
                    }
                case 5:
                    {
                        return "Database error";
                    }
                case 6:
                    {
                        return "User already exists";
                    }
                case 7:
                    {
                        return "System already initialized";
                    }
                case 8:
                    {
                        return "User disabled";
                    }
                case 9:
                    {
                        return "Account expired";
                    }
                case 10:
                    {
                        return "User is not an administrator";
                    }
                case 11:
                    {
                        return "Session not valid";
                    }
                case 13:
                    {
                        return "Maximum Number of Users reached";
                    }
                case 14:
                    {
                        return "Invalid RegKey";
                    }
                case 15:
                    {
                        return "Admin Cant Be On SMS";
                    }
                case 16:
                    {
                        return "OTP Expired";
                    }
                case 101:
                    { 
                        return "Failed reading the Radius parameters";
                    }
                case 202:
                    {
                        return "User name is empty";
                    }
                case 203:
                    {
                        return "User name is to long (more then 50 characters)";
                    }
                case 204:
                    {
                        return "User name contains invalid characters or protected words";
                    }
                case 301:
                    {
                        return "OTP is empty";
                    }
                case 302:
                    {
                        return "OTP is to long (more then 15 characters)";
                    }
                case 303:
                    {
                        return "OTP contains a blank";
                    }
                case 304:
                    {
                        return "OTP contains invalid characters";
                    }
                default:
                    {
                        return "Unknown error " + rc;
                    }
            }
        }

       
        /// <summary>
        /// Returns false when the id contains one of the listed punctuation characters or one of
        /// the listed words in any case. Example: "deleted_user" fails because it contains
        /// "delete".
        /// </summary>
        private static bool ValidID(string id)
        {
            string sTestPattern;
            
            sTestPattern = "#!$^%&*()+={}[]\"\\;:'";
            for (int i = 0; i < sTestPattern.Length; i++)
            {
                if (id.IndexOf(sTestPattern.Substring(i, 1)) > 0)
                {
                    return false;
                }
            }

            var vExpressions = new string[] { "root", "select", "where", "delete", "insert", "update", "execute" };
            for (int i = 0; i < vExpressions.GetLength(0); i++)
            {
                if (id.ToUpper().IndexOf(vExpressions[i].ToUpper()) >= 0)
                {
                    return false;
                }
            }

            return true;
        }
        /// <summary>
        /// Each character, once upper-cased, must be a letter A–Z or a digit. An empty string
        /// passes because the loop never runs.
        /// </summary>
        private static bool ValidOTP(string otp)
        {
            string stmp;

            stmp = "ABCDEFGHIJKLMNOPQRSTUVWXYZ1234567890";

            for (int i = 0; i < otp.Length; i++)
            {
                if (stmp.IndexOf(otp.Substring(i, 1).ToUpper()) < 0)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Fills m_ADPW and m_Otp from the submitted password. Splitting happens only when AD auth
        /// or a fixed password is configured. Otherwise, or when no usable separator is present,
        /// m_ADPW is empty and m_Otp holds the whole text. A failed split returns false, with the
        /// exception text left in _errmsg.
        /// </summary>
        private static bool getOTP(string pw)
        {
            
            _errmsg = "";
            
            if ((GlobalValues.ADAuthEnabled.ToUpper().Equals("TRUE")) || (GlobalValues.UsingFixedPW.ToUpper().Equals("TRUE")))
            {
                // Double quotes are stripped before the separator is searched for and before any
                // part is taken.
                pw = pw.Replace("\"", "");
                int idx = pw.IndexOf(GlobalValues.ADPWSeparator);
                // A separator at index 0, or one that is absent, falls through to the whole-text
                // branch. For example, ",AB12" becomes all OTP. A numeric separator setting always
                // enters the split, because in fixed-password mode it is a length, not a
                // character.
                if (idx > 0 || LANTATRA.Utils.GeneralUtils.IsNumeric(LANTATRA.Utils.GlobalValues.ADPWSeparator))
                {
                    try
                    {
                        if (LANTATRA.Utils.GlobalValues.HideOTPText.ToUpper().Equals("TRUE"))
                        {
                            LANTATRA.Utils.LogManagement.AddToLog("Parsing AD PW and OTP. PW: ******", false, "");
                        }
                        else
                        {
                            LANTATRA.Utils.LogManagement.AddToLog("Parsing AD PW and OTP. PW: " + pw, false, "");
                        }
                        
                        if (LANTATRA.Utils.GlobalValues.UsingFixedPW.ToUpper().Equals("TRUE"))
                        {
                            int nSep = 0;
                            // In fixed-password mode the separator value is the length of the
                            // fixed part. Example: "6" splits "pass12AB34" into "pass12" and
                            // "AB34". A value that does not parse leaves 0, which makes the whole
                            // text the OTP. Text shorter than the length makes Substring throw,
                            // which is caught below.
                            int.TryParse(LANTATRA.Utils.GlobalValues.ADPWSeparator, out nSep);
                            
                            m_Otp = pw.Substring(nSep);
                            m_ADPW = pw.Substring(0, nSep);

                        }
                        else
                        {
                            // This assumes a one-character separator, because only idx + 1 is
                            // skipped. Example with ",": "Secret1,AB12" gives "Secret1" and
                            // "AB12". When AD auth is on and the separator is numeric but absent
                            // from the text, idx is -1 and Substring throws, which the catch
                            // reports as a parse failure.
                            m_Otp = pw.Substring(idx + 1);
                            m_ADPW = pw.Substring(0, idx);

                        }
                        if (LANTATRA.Utils.GlobalValues.HideOTPText.ToUpper().Equals("TRUE"))
                        {
                            LANTATRA.Utils.LogManagement.AddToLog("Parsed AD PW: *****", false, "");
                            LANTATRA.Utils.LogManagement.AddToLog("Parsed OTP: *****", false, "");
                        }
                        else
                        {
                            LANTATRA.Utils.LogManagement.AddToLog("Parsed AD PW: " + m_ADPW, false, "");
                            LANTATRA.Utils.LogManagement.AddToLog("Parsed OTP: " + m_Otp, false, "");
                        }
                    }
                    catch (Exception e)
                    {
                        _errmsg = e.Message;
                        return false;
                        
                    }
                }
                else
                {
                    m_ADPW = "";
                    m_Otp = pw;
                    
                }
            }
            else
            {
                m_ADPW = "";
                m_Otp = pw;
            }

            return true;

        }

        private static bool ADAuthenticateUser(string path, string user, string pass)
        {
            // The bind's exception message is left in _errmsg, and both callers place it after
            // "Reason:" in their messages. The using declaration disposes the entry when the
            // method returns.
            _errmsg = "";
            using DirectoryEntry entry = new DirectoryEntry(path, user, pass);
            try
            {
                // Reading SchemaClassName binds with these credentials, which forces authentication.
                // Mono binds anonymously when the password is empty: that is no bind as this user.
                if (String.IsNullOrEmpty(pass)) throw new Exception("No AD password was given.");
                Object obj = entry.SchemaClassName;
                return true;
            }
            catch (Exception e)
            {
                _errmsg = e.Message;
                return false;
            }
        }
    }
}
