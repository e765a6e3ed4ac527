/*
 * Calls an HTTP endpoint whose full URL, query string included, arrives as the single argument,
 * then reads the first line of the reply as a query string. The userid and username taken from
 * that same URL are used only in the event log entries. An RC of "0" counts as success; any other
 * RC, or any exception, stores a reason in errorMsg and writes a failure event.
 */
using System;
using System.IO;
using System.Net;
using System.Web;

namespace LANTATRA.Utils
{
    public static class ASPManager
    {
        /// <summary>
        /// Set on each failure and never cleared on success, so it can still hold an older message.
        /// </summary>
        public static string errorMsg = "";

        public static void ExecuteASP(Object strparameters)
        {
            string strIn = (string)strparameters;
            string userid = HttpUtility.ParseQueryString(strIn).Get("userid");
            string username = HttpUtility.ParseQueryString(strIn).Get("username");
            string strEmail = HttpUtility.ParseQueryString(strIn).Get("email");

            // The URL and its parameters are logged only when HideOTPText is exactly "FALSE"; the
            // comparison is case-sensitive.
            LogManagement.AddToLog("About to execute ASP" + (GlobalValues.HideOTPText.Equals("FALSE") ? " using parameters: " + strIn : ""), false, "");
            try
            {
                string strResults;
                using (WebClient wc = new WebClient())
                using (StreamReader sr = new StreamReader(wc.OpenRead(strIn)))
                {
                    strResults = sr.ReadLine();
                }

                //Parse and take action:
                string strRC = HttpUtility.ParseQueryString(strResults).Get("RC");
                // A reply without an RC key gives null here, so Equals throws and the catch block
                // records it as a failure.
                if (!(strRC.Equals("0")))
                {
                    errorMsg = HttpUtility.ParseQueryString(strResults).Get("ERROR");
                    LogManagement.AddToEventLog("13", userid, username, "Failed to send OTP by Radius" + "to user: " + username + ". Reason: " + errorMsg, "0", GlobalValues.DefaultDSN);
                    return;
                }

                LogManagement.AddToLog("ASP finished successfully. ", false, "");
                LogManagement.AddToEventLog("13", userid, username, "OTP Sent using ASP by Radius"+ " to user: " + username, "0", GlobalValues.DefaultDSN);
            }
            catch (Exception exc)
            {
                errorMsg = exc.Message;
                LogManagement.AddToEventLog("13", userid, username, "Failed to send OTP by Radiust" + " o user: " + username + ". Reason: " + errorMsg, "0", GlobalValues.DefaultDSN);
            }

        }
    }
}
