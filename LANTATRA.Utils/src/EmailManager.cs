/*
 * Sends a plain-text message over SMTP, reading every message field from a query-string argument
 * and the host and credentials from GlobalValues. SendSMSbyEmail may first rewrite the recipient
 * so the mail reaches a phone through an email-to-SMS gateway, while SendEmailWithParameters sends
 * to the given address unchanged. Both hand off to SendMailMessageWithSMTP, which reports only
 * true or false and leaves the exception text in errorMsg. They then log the outcome to the log
 * file or console and to the event log table.
 */
using System;
using System.Net;
using System.Net.Mail;
using System.Web;

namespace LANTATRA.Utils
{
    public static class EmailManager
    {
        /// <summary>
        /// Shared by all three methods: SendMailMessageWithSMTP writes it on failure and the caller
        /// reads it right after a false result; it is not cleared on success.
        /// </summary>
        public static string errorMsg = "";

        public static void SendSMSbyEmail(Object strparameters)
        {
            string strIn = (string)strparameters;
            // The parameters, which may carry the message text, are logged only when HideOTPText
            // is exactly "FALSE" (case-sensitive).
            LogManagement.AddToLog("About to send email" + (GlobalValues.HideOTPText.Equals("FALSE") ? " using parameters: " + strIn : ""), false, "");

            string strFromEmail = HttpUtility.ParseQueryString(strIn).Get("fromemail");
            string strEmail = HttpUtility.ParseQueryString(strIn).Get("email");
            string strCellularNo = HttpUtility.ParseQueryString(strIn).Get("cellularno");
            string strBcc = HttpUtility.ParseQueryString(strIn).Get("bcc");
            string strCc = HttpUtility.ParseQueryString(strIn).Get("cc");
            string strSubject = HttpUtility.ParseQueryString(strIn).Get("subject");
            string strSMSmessage = HttpUtility.ParseQueryString(strIn).Get("smsmessage");
            Boolean isHTML = false;

            string strEmail2SMSExt = HttpUtility.ParseQueryString(strIn).Get("email2smsext");
            string strToEmail = HttpUtility.ParseQueryString(strIn).Get("toemail");
            string userid = HttpUtility.ParseQueryString(strIn).Get("userid");
            string username = HttpUtility.ParseQueryString(strIn).Get("username");

            string SMTPHost = GlobalValues.SMTPHost;
            string SMTPUserID = GlobalValues.SMTPUserID;
            string SMTPPassword = GlobalValues.SMTPPassword;

            LogManagement.AddToLog("About to send email using SMTPHost: " + SMTPHost, false, "");

            //Send Email
            try
            {
                // When email2smsext is set, the recipient becomes the cellular number with that
                // suffix appended, e.g. cellularno "12345" and email2smsext "@gw" give "12345@gw";
                // a missing suffix becomes an empty string so Length can be read.
                if (string.IsNullOrEmpty(strEmail2SMSExt)) strEmail2SMSExt = "";
                if (strEmail2SMSExt.Length > 0) strEmail = strCellularNo + strEmail2SMSExt;
            }
            catch { }

            //New way:
            try
            {
                // Runs after the suffix rule, so a non-empty toemail wins over both email and
                // email2smsext; each "@@cellularno" in it is replaced by the cellular number.
                if (string.IsNullOrEmpty(strToEmail)) strToEmail = "";
                if (strToEmail.Length > 0) strEmail = strToEmail.Replace("@@cellularno", strCellularNo);
            }
            catch { }

            bool sentOK = SendMailMessageWithSMTP(strFromEmail, strEmail, strBcc, strCc, strSubject, strSMSmessage, isHTML, SMTPHost, SMTPUserID, SMTPPassword);
            if (sentOK)
            {
                LogManagement.AddToLog("Successfully sent SMS Email to: " + strEmail, false, "");
                LogManagement.AddToEventLog("13", userid, username, "OTP Sent to user by Radius", "0", GlobalValues.DefaultDSN);
            }
            else
            {
                LogManagement.AddToLog("Failed to send SMS Email to: " + strEmail + ". Reason: " + errorMsg, false, "");
                LogManagement.AddToEventLog("13", userid, username, "Failed to send OTP by Radius" + "to user: " + strEmail + ". Reason: " + errorMsg, "0", GlobalValues.DefaultDSN);
            }

        }

        /// <summary>
        /// Builds one message with a single To address, an optional single Bcc and Cc, and a
        /// Reply-To equal to the sender, then sends it with the given host and credentials. Any
        /// exception, such as a malformed or null address rejected by MailAddress or an SMTP error,
        /// becomes false with its message in errorMsg. The using declarations dispose the client
        /// and the message when the try block ends.
        /// </summary>
        private static bool SendMailMessageWithSMTP(string fromEmail, string toEmail, string bcc, string cc, string subject, string body, Boolean isHTML, string SMTPHost, string SMTPUserID, string SMTPPassword)
        {
            try
            {
                using MailMessage sendMessage = new MailMessage();
                sendMessage.From = new MailAddress(fromEmail);
                sendMessage.To.Add(new MailAddress(toEmail));
                if (!string.IsNullOrEmpty(bcc)) sendMessage.Bcc.Add(new MailAddress(bcc));
                if (!string.IsNullOrEmpty(cc)) sendMessage.CC.Add(new MailAddress(cc));
                sendMessage.Subject = subject;
                sendMessage.Body = body;
                sendMessage.IsBodyHtml = isHTML;
                sendMessage.Priority = System.Net.Mail.MailPriority.Normal;
                sendMessage.ReplyToList.Add(new MailAddress(fromEmail));

                using System.Net.Mail.SmtpClient SmtpMail = new System.Net.Mail.SmtpClient();
                SmtpMail.Host = SMTPHost;
                NetworkCredential credential = new NetworkCredential(SMTPUserID, SMTPPassword);
                SmtpMail.Credentials = credential;
                // Send blocks until the server accepts or rejects the message; true is returned
                // only when it completes without throwing.
                SmtpMail.Send(sendMessage);
                return true;
            }
            catch (Exception exc)
            {
                errorMsg = exc.Message;
                return false;
            }
        }
        /// <summary>
        /// Same flow as SendSMSbyEmail without the recipient rewriting: the message goes to the
        /// email parameter as given, always as plain text, and the log entries name that address.
        /// </summary>
        public static void SendEmailWithParameters(Object strparameters)
        {
            string strIn = (string)strparameters;
            LogManagement.AddToLog("About to send email" + (GlobalValues.HideOTPText.Equals("FALSE") ? " using parameters: " + strIn : ""), false, "");

            string strFromEmail = HttpUtility.ParseQueryString(strIn).Get("fromemail");
            string strEmail = HttpUtility.ParseQueryString(strIn).Get("email");
            string strBcc = HttpUtility.ParseQueryString(strIn).Get("bcc");
            string strCc = HttpUtility.ParseQueryString(strIn).Get("cc");
            string strSubject = HttpUtility.ParseQueryString(strIn).Get("subject");
            string strSMSmessage = HttpUtility.ParseQueryString(strIn).Get("smsmessage");
            Boolean isHTML = false;
            string userid = HttpUtility.ParseQueryString(strIn).Get("userid");
            string username = HttpUtility.ParseQueryString(strIn).Get("username");

            string SMTPHost = GlobalValues.SMTPHost;
            string SMTPUserID = GlobalValues.SMTPUserID;
            string SMTPPassword = GlobalValues.SMTPPassword;

            LogManagement.AddToLog("About to send email using SMTPHost: " + SMTPHost, false, "");

            //Send Email
            bool sentOK = SendMailMessageWithSMTP(strFromEmail, strEmail, strBcc, strCc, strSubject, strSMSmessage, isHTML, SMTPHost, SMTPUserID, SMTPPassword);
            if (sentOK)
            {
                LogManagement.AddToLog("Successfully sent OTP Email to: " + strEmail, false, "");
                LogManagement.AddToEventLog("13", userid, username, "OTP Sent using Email: " + strEmail + " by Radius to user:" + username, "0", GlobalValues.DefaultDSN);
            }
            else
            {
                LogManagement.AddToLog("Failed to send OTP Email to: " + strEmail + ". Reason: " + errorMsg, false, "");
                LogManagement.AddToEventLog("13", userid, username, "Failed to send OTP using Email: " + strEmail + " by Radius to user:" + username + ". Reason: " + errorMsg, "0", GlobalValues.DefaultDSN);
            }

        }

    }
}
