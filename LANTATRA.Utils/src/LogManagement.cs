/*
 * Writes diagnostic lines to a log file and the console, and records events as rows in an eventlog
 * table through GeneralUtils.ExecuteSQL. The numeric event fields are rebuilt as integer literals
 * and the text fields have quotes doubled before the SQL string is built.
 */
using System;
using System.Globalization;
using System.IO;
using System.Web;

namespace LANTATRA.Utils
{
    public static class LogManagement
    {
         //Log to file /system console and Event Log:
        public static void AddToLog(string strMessage, Boolean addLineAfter = false,  string logType = "")
        {
            // The file is written only when a log file path is configured; the console gets the
            // line unless logType is "FILEONLY".
            if (GlobalValues.RadiusLogFilePath.Length > 0)
            {
                AddLineToLogFile(strMessage);
                if (addLineAfter) AddLineToLogFile("");
            }
            if (!(logType.Equals("FILEONLY")))
            {
                System.Console.WriteLine(strMessage);
                if (addLineAfter) System.Console.WriteLine("");
            }
        }
        private static void AddLineToLogFile(string strMessage)
        {
            // Opens, appends and closes the file for each line, prefixed with the local date and
            // time in short current-culture form; errors are swallowed so logging never stops the
            // caller.
            try
            {
                StreamWriter sw;
                sw = System.IO.File.AppendText(GlobalValues.RadiusLogFilePath);
                sw.WriteLine(DateTime.Now.ToShortDateString() + " " + DateTime.Now.ToShortTimeString() + " " + strMessage);
                sw.Close();
            }
            catch
            {
                //Do nothing. 
            }
        }

        //AddToEventLog:
        public static bool AddToEventLog(string my_EventType, string my_UserID, string my_LoginName, string my_EventDescription, string my_AdminUserID, string connectionStr)
        {
            string eventType;
            string userID;
            string adminUserID;
            // Returns false without touching the database if any of the three numeric values is
            // null or not an integer.
            if (!TryFormatSqlInteger(my_EventType, out eventType)
                || !TryFormatSqlInteger(my_UserID, out userID)
                || !TryFormatSqlInteger(my_AdminUserID, out adminUserID))
            {
                return false;
            }
            string strSQL = "INSERT INTO eventlog (EventID,UserID,Description, AdminUserID) Values (" + eventType + ", " + userID + ",'" + EscapeSqlText(my_LoginName) + " " + EscapeSqlText(my_EventDescription) + " '," + adminUserID + ")";
            return GeneralUtils.ExecuteSQL(strSQL, connectionStr);
        }

        private static bool TryFormatSqlInteger(string value, out string literal)
        {
            long number;
            // Round-trips through long, so " 13" becomes "13" and "-5" is kept, while "1.5", "abc"
            // or a value beyond the long range is rejected.
            if (value != null && long.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out number))
            {
                literal = number.ToString(CultureInfo.InvariantCulture);
                return true;
            }
            literal = null;
            return false;
        }

        private static string EscapeSqlText(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

    }
}
