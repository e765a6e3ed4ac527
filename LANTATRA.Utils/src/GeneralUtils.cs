using System;
using System.Data.Odbc;
using System.Globalization;
using System.Security.Cryptography;
using System.Text.RegularExpressions;
using Microsoft.Win32;

namespace LANTATRA.Utils
{
    /// <summary>
    /// Database, registry and text helpers for the RADIUS server and the monitor. The date, variable and random
    /// string helpers mean the same as their twins in CATUtilities.clsGlobals.
    /// </summary>
    public static class GeneralUtils
    {
        private static string errormsg = "";

        public static string ErrorMsg
        {
            get { return errormsg; }
        }

        /// <summary>
        /// Runs one SQL command on the ODBC data source named dsn. Returns false, with the reason in ErrorMsg,
        /// when the connection or the command fails.
        /// </summary>
        public static bool ExecuteSQL(string strSQL, string dsn)
        {
            errormsg = "";
            try
            {
                using (OdbcConnection conn = new OdbcConnection("DSN=" + dsn))
                using (OdbcCommand cmd = new OdbcCommand(strSQL, conn))
                {
                    conn.Open();
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception exc)
            {
                errormsg = exc.Message + ";SQL=" + strSQL;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Base64 text of length + 1 random non-zero bytes; null when length is not positive.
        /// </summary>
        public static string CreateRandomString(int length)
        {
            if (length <= 0) return null;
            byte[] buff = new byte[length + 1];
            using (RNGCryptoServiceProvider rng = new RNGCryptoServiceProvider())
            {
                rng.GetNonZeroBytes(buff);
            }
            return Convert.ToBase64String(buff);
        }

        /// <summary>
        /// A date as SQL text for the database type: 0 Access (general date), 1 SQL Server (yyyy/MM/dd HH:mm),
        /// 2 MySQL (yyyy-MM-dd HH:mm:ss); any other type gives an empty string.
        /// </summary>
        public static string GetDateStrValue(DateTime dt, int dbType)
        {
            switch (dbType)
            {
                case 0:
                    return dt.ToString("G");
                case 1:
                    return dt.ToString("yyyy/MM/dd HH:mm");
                case 2:
                    return dt.ToString("s").Replace("T", " ");
            }
            return "";
        }

        /// <summary>
        /// The value that follows varStart in a query-string style text, up to the next "&amp;";
        /// an empty string when varStart is not there. The match is case-sensitive.
        /// </summary>
        public static string getVariable(string varStart, string str)
        {
            int startPos = str.IndexOf(varStart, StringComparison.Ordinal);
            if (!str.EndsWith("&")) str = str + "&";
            if (startPos < 0) return "";
            int valueStart = startPos + varStart.Length;
            int lastPos = str.IndexOf('&', valueStart);
            if (lastPos < 0) return "";
            return str.Substring(valueStart, lastPos - valueStart);
        }

        public static bool IsValidEmail(string strEmail)
        {
            if (strEmail == null) return false;
            return Regex.IsMatch(strEmail, @"^[^@\s]+@[^@\s]+\.[^@\s]+$");
        }

        /// <summary>
        /// True when the text reads as a number, as Visual Basic's IsNumeric does; false for empty text.
        /// </summary>
        public static bool IsNumeric(string strValue)
        {
            double number;
            if (strValue == null) return false;
            return double.TryParse(strValue, NumberStyles.Any, CultureInfo.CurrentCulture, out number);
        }

        /// <summary>
        /// Writes a string value under HKLM\Software\SyvaVex\Settings, the key GlobalValues reads.
        /// </summary>
        public static bool SaveRegKey(string keyName, string keyValue)
        {
            errormsg = "";
            try
            {
                RegistryKey rk = Registry.LocalMachine.CreateSubKey(@"Software\SyvaVex\Settings", RegistryKeyPermissionCheck.Default);
                rk.SetValue(keyName, keyValue);
                rk.Close();
            }
            catch (Exception exc)
            {
                errormsg = exc.Message;
                return false;
            }
            return true;
        }
    }
}
