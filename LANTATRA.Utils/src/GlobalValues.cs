/*
 * Holds process-wide settings in static fields, filled from a registry key under
 * HKEY_LOCAL_MACHINE by loadGlobalVauesFromRegistry and read elsewhere through static properties.
 * The fields start with built-in defaults, so until a load runs callers see those values, and the
 * numeric fields read zero. Most setters change only the in-memory value, but HideOTPText,
 * RadiusAuthPort and RadiusLogFilePath also write the new value back to the same key through
 * saveValueToRegistry. Both the load and the save reset ErrorMsg and set it on failure, so it
 * reflects only the latest of those calls.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Diagnostics;
using Microsoft.Win32;

namespace LANTATRA.Utils
{
    public static class GlobalValues
    {
        private static int dbtype;
        private static int igraceplus;
        private static int igraceminus;
        private static int iotplength;


        private static string useadforsmsonly = "False";
        /// <summary>
        /// Subkey the persisting setters write to; the load opens the same path as its own literal,
        /// so both must be changed together.
        /// </summary>
        private static string defaultSubKeyPath = @"Software\SyvaVex\Settings";
        private static string errormsg;
        private static bool adsyncenabled = false;
        /// <summary>
        /// Defaults to "TRUE", which keeps parameter strings out of the logs; only the exact text
        /// "FALSE" reveals them.
        /// </summary>
        private static string hideotptext = "TRUE";
        private static string adpwseparator = "";
        private static string addomainpath = "";
        private static string adauthenabled = "";
        private static string radiusauthport = "1812";
        private static string radiuslogfilepath = "";
        private static string defaultdsn = "";
        private static string appMode = "normal";
        private static string radiusserviceexepath = "";
        private static string adlogpath = "";
        private static string usingfixedpw = "False";

        //Send OPT Service Enabled:
        private static string enablesendotpservice = "False";
        private static string sentotpmessage = "";
        private static string smssendbyemailparameters = "";
        private static string smssendbyaspparameters = "";
        private static string usingaspurl = "";

        //SMTP Info:
        private static string smtphost = "";
        private static string smtppassword = "";
        private static string smtpuserid = "";

        private static string defaultfromemail = "";
        /// <summary>
        /// Starts true and is only ever set to false by the load, so reloading with
        /// SendingSMSUseEmail turned back on does not restore true within the same process.
        /// </summary>
        private static Boolean smsissentusingemail = true;
        /// <summary>
        /// Empty until the load finds one of the three SendOTPUse values set; the load decides
        /// precedence.
        /// </summary>
        private static string sendotpby = "";
        public static string UseADForSMSOnly
        {
            get { return useadforsmsonly; }
        }
        public static Boolean AdSyncEnabled
        {
            get { return adsyncenabled; }
            set { adsyncenabled = value; }
        }
        public static string HideOTPText
        {
            get { return hideotptext; }
            // The save result is not checked here, so a failed write shows up only in ErrorMsg.
            set {
                hideotptext = value;
                saveValueToRegistry("HideOTPText", value, defaultSubKeyPath);
            }
        }
        public static string ADPWSeparator
        {
            get { return adpwseparator; }
            set { adpwseparator = value; }
        }
        public static string ADDomainPath
        {
            get { return addomainpath; }
            set { addomainpath = value; }
        }
        public static string ADAuthEnabled
        {
            get { return adauthenabled; }
            set { adauthenabled = value; }
        }
        public static string RadiusAuthPort
        {
            get { return radiusauthport; }
            set {
                radiusauthport = value;
                saveValueToRegistry("RadiusAuthPort", value, defaultSubKeyPath);
            }
        }
        public static string RadiusLogFilePath
        {
            get { return radiuslogfilepath; }
            set {
                radiuslogfilepath = value;
                saveValueToRegistry("RadiusLogFilePath", value, defaultSubKeyPath);
            }
        }
        public static string DefaultDSN
        {
             get { return defaultdsn; }
            set { defaultdsn = value; }
        }
        public static string ApplicationMode
        {
            get { return appMode; }
            set { appMode = value; }
        }
        public static int DBType
        {
            get { return dbtype; }
            set { dbtype = value; }
        }
        public static int GracePlus
        {
            get { return igraceplus; }
            set { igraceplus = value; }
        }
        public static int GraceMinus
        {
            get { return igraceminus; }
            set { igraceminus = value; }
        }
        public static int OTPLength
        {
            get { return iotplength; }
            set { iotplength = value; }
        }
        public static string ErrorMsg
        {
            get { return errormsg; }
        }
        public static string RadiusServiceExePath
        {
            get { return radiusserviceexepath; }
        }
        public static string ADLogPath
        {
            get { return adlogpath; }
        }
        public static string UsingFixedPW
        {
            get { return usingfixedpw; }
        }

        //Send OPT Service Enabled:
        public static string EnableSendOTPService
        {
            get { return enablesendotpservice; }
        }
        public static string SentOTPMessage
        {
            get { return sentotpmessage; }
        }
        public static string SMSSendByEmailParameters
        {
            get { return smssendbyemailparameters; }
        }
        public static string SMSSendByASPParameters
        {
            get { return smssendbyaspparameters; }
        }
        public static string UsingASPURL
        {
            get { return usingaspurl; }
        }

        //SMTP Info:
        public static string SMTPHost
        {
            get { return smtphost; }
        }
        public static string SMTPPassword
        {
            get { return smtppassword; }
        }
        public static string SMTPUserID
        {
            get { return smtpuserid; }
        }

        public static string DefaultFromEmail
        {
            get { return defaultfromemail; }
        }
        public static string DefaultSubject
        {
            // Fixed text, not read from the registry.
            get { return "CAT Message"; }
        }
        public static Boolean SMSIsSentUsingEmail
        {
            get { return smsissentusingemail; }
        }
        public static string SendOTPBy
        {
            get { return sendotpby; }
        }

        /// <summary>
        /// Reads every setting in one pass and returns false on the first failure, after writing to
        /// the Windows event log and to ErrorMsg. Fields assigned before the failure keep their new
        /// values, so a false result can leave a mix of new and old settings. A missing key makes
        /// OpenSubKey return null and the next GetValue throw, and a value stored as a non-string
        /// registry type fails its string cast; both end in the catch.
        /// </summary>
        public static Boolean loadGlobalVauesFromRegistry()
        {
            errormsg = "";
            try
            {
               RegistryKey rk = Registry.LocalMachine.OpenSubKey(@"Software\SyvaVex\Settings");
               radiuslogfilepath = (string)rk.GetValue("RadiusLogFilePath", "");
               hideotptext = (string)rk.GetValue("HideOTPText", "TRUE");
               // Int32.Parse throws FormatException on a non-numeric string such as "abc", which
               // ends the load; the defaults are strings so they go through the same parse.
               dbtype = Int32.Parse((string)rk.GetValue("DBType", "-1"));
               defaultdsn = (string)rk.GetValue("DefDSN", "");
               igraceplus = Int32.Parse((string)rk.GetValue("ClockGracePlus", "3"));
               igraceminus = Int32.Parse((string)rk.GetValue("ClockGraceMinus", "3"));
               iotplength = Int32.Parse((string)rk.GetValue("OTPLength", "6"));
               radiusauthport = (string)rk.GetValue("RadiusAuthPort", "1812");
               adauthenabled = (string)rk.GetValue("ADAuthenticationEnabled", "");
               addomainpath = (string)rk.GetValue("ADAuthDomainPath", "");
               if (addomainpath.Length > 0 && addomainpath.Length == 0)
               {
                   throw new Exception("Invalid Domain Path. AD Authentication is enabled, but path is empty.");
               }

               adpwseparator = (string)rk.GetValue("ADAuthSeparator", "/");
               // Boolean.Parse accepts "True" or "False" in any letter case, with surrounding
               // spaces; anything else, such as "1", fails the load.
               adsyncenabled = Boolean.Parse((string)rk.GetValue("ADSyncEnabled", "False"));
               adlogpath = (string)rk.GetValue("ADLogPath", "");
               usingfixedpw = (string)rk.GetValue("UsingFixedPW", "False");

                //Send OPT Service Enabled:
               enablesendotpservice = (string)rk.GetValue("EnableSendOTPService", "False");
               useadforsmsonly = (string)rk.GetValue("UseADForSMSOnly", "False");

               // The OTP sending settings below are read only when EnableSendOTPService is "true"
               // in any letter case; otherwise they keep their current values, which are empty on
               // the first load.
               if (enablesendotpservice.ToUpper().Equals("TRUE"))
               {
                   sentotpmessage = (string)rk.GetValue("SentOTPMessage", "");
                   smssendbyemailparameters = (string)rk.GetValue("SMSSendByEmailParameters", "");
                   smssendbyaspparameters = (string)rk.GetValue("UsingASPParameters", "");
                   // A leading "&" is added so the string can be appended to another query string,
                   // e.g. "subject=x" becomes "&subject=x"; an empty value stays empty.
                   if (smssendbyemailparameters.Length > 0 && !(smssendbyemailparameters.StartsWith("&"))) smssendbyemailparameters = "&" + smssendbyemailparameters;
                   usingaspurl = (string)rk.GetValue("UsingASPURL", "");

                   //SMTP Info:
                   smtphost = (string)rk.GetValue("SMTPHost", "");
                   smtppassword = (string)rk.GetValue("SMTPPassword", "");
                   smtpuserid = (string)rk.GetValue("SMTPUserID", "");

                   defaultfromemail = (string)rk.GetValue("FromEmail", "");

                   //SendOPT Method: One of three:
                   string smsUsingEmail = (string)rk.GetValue("SendingSMSUseEmail", "False");
                   if (smsUsingEmail.ToUpper().Equals("FALSE")) smsissentusingemail = false;

                   string usingASP = (string)rk.GetValue("SendOTPUseASP", "False");
                   string usingSMS = (string)rk.GetValue("SendOTPUseSMS", "False");
                   string usingEmail = (string)rk.GetValue("SendOTPUseEmail", "False");
                   // Later checks overwrite earlier ones, so when several flags are "true" the
                   // precedence is EMAIL, then SMS, then ASP; if none is set, the previous value
                   // stays.
                   if (usingASP.ToUpper().Equals("TRUE")) sendotpby = "ASP";
                   if (usingSMS.ToUpper().Equals("TRUE")) sendotpby = "SMS";
                   if (usingEmail.ToUpper().Equals("TRUE")) sendotpby = "EMAIL";


               }
               // Read after the settings key; if this service key is missing, the null result
               // makes the load return false even though the settings above were already loaded.
               rk = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Services\CATRADIUSAuthServer");
               radiusserviceexepath = (string)rk.GetValue("ImagePath", "");
           }
           catch (Exception exc)
           {
               EventLog.WriteEntry("CAT Radius", "Could not read Registry parameters. Error: " + exc.Message, EventLogEntryType.Error);
               errormsg = "Could not read Registry parameters. Error: " + exc.Message;
               return false;
           }
            return true;
        }

        /// <summary>
        /// Opens the subkey under HKEY_LOCAL_MACHINE, creating it if absent, and writes the value
        /// as a string; this needs write access to that hive, and any failure returns false with
        /// the message in ErrorMsg.
        /// </summary>
        private static bool saveValueToRegistry(string keyName, string keyValue, string subKeyPath)
        {
            errormsg = "";
            //HKEY_LOCAL_MACHINE
            RegistryKey rk;
            try { 
                rk = Registry.LocalMachine.CreateSubKey(subKeyPath, RegistryKeyPermissionCheck.Default);
                rk.SetValue(keyName, keyValue);
                rk.Close();
            }
            catch(Exception exc) 
            {
                errormsg = exc.Message;
                return false;
            }
            return true;
        }
    }


}
