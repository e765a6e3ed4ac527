/*
 * Entry point for the RADIUS authentication service. Main reads an optional mode=debug argument.
 * InitService then loads settings from the registry, logs and validates them, and sets
 * daAssemblyName and authPort, which Main passes to one RadiusAuthServer. In normal mode the
 * server is handed to the service control manager. In debug mode its OnStart is called through
 * reflection, and the process runs as a console program until Q is typed, after which each service
 * is stopped.
 */
using System;

namespace LANTATRA.Radius
{
    using System;

	using System.Net.Sockets;
	using System.Diagnostics;
	using System.ServiceProcess;
    using System.Timers;
    using System.Reflection;
    using LANTATRA.Radius.Common;
    using LANTATRA.Utils;

	/// <summary>
	/// Summary description for Program.
	/// </summary>
	static class Program
	{
        /// <summary>
        /// Set by InitService; Main reads it only after InitService has succeeded.
        /// </summary>
        static string daAssemblyName = null;
        static string sAuthPort = null;
        /// <summary>
        /// Default port, replaced by the value parsed from the registry in InitService.
        /// </summary>
        static int authPort = 1812;
        /// <summary>
        /// Holds either "normal" or "debug" and chooses between console hosting and service hosting
        /// in Main.
        /// </summary>
        static string sRunMode = "normal";

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		static void Main(string[] args)
        {
            // Check the arguments for a single argument mode=debug
            if (args.Length > 0)
            {
                foreach (var arg in args)
                {
                    // Matched case-insensitively, so MODE=Debug also works; any other argument is
                    // ignored, and the check runs over every argument given.
                    if (arg.ToLower().Equals("mode=debug"))
                    {
                        sRunMode = "debug";
                        GlobalValues.ApplicationMode = "debug";
                    }
                }
            }

            LogManagement.AddToLog("CAT Radius Debug Console started.");
            LogManagement.AddToLog("================================.", true);

            // Nothing is started when settings are missing or invalid, and InitService has already
            // logged the reason.
            if (!InitService())
                return;

            // All the services used
            ServiceBase[] servicesToRun = new ServiceBase[]
            {
			    new RadiusAuthServer(authPort, daAssemblyName)
            };

            /*
             * if in debug mode, do not start as a service but 
             * simply as a class. 
             * */
            if (sRunMode.Equals("debug"))
            {
                LogManagement.AddToLog("Entering Debug mode.");
                Type ownerType = typeof(ServiceBase);

                BindingFlags eventFieldFlags = BindingFlags.Instance | BindingFlags.NonPublic;
                // OnStart is protected on ServiceBase, so it is found with non-public instance
                // flags. Invoking it on the derived service dispatches to its override, so the
                // RadiusServer and UDP start logic runs just as it does under the service manager.
                MethodInfo startMethod = ownerType.GetMethod("OnStart", eventFieldFlags);
                LogManagement.AddToLog("Number of services: " + servicesToRun.Length );
                foreach (ServiceBase service in servicesToRun)
                {
                    // The whole args array is passed on, including the mode=debug entry.
                    startMethod.Invoke(service, new object[] { args });
                }   
                string input = string.Empty;
                LogManagement.AddToLog("");
                Console.WriteLine("Type 'Q' and press Enter, to stop the application: ");
                // The loop ends only on a line equal to q in either case.
                while (input.ToLower() != "q")
                {
                    input = Console.ReadLine();
                    // Started without a console (from the monitor or the console under X), no "q" can come: run until killed.
                    if (input == null) System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
                }
                foreach (ServiceBase service in servicesToRun)
                {
                    // Stop runs the service's OnStop, which closes the socket and waits for
                    // pending socket operations to finish.
                    service.Stop();
                }
            }
            else
            {
                try
                {
                    // Blocks while the service control manager runs the service; any exception
                    // escaping it is written to both the event log and the application log.
                    ServiceBase.Run(servicesToRun);
                }
                catch (Exception e)
                {
                    EventLog.WriteEntry("CAT Radius", "An Exception occurred running the CAT Radius and the service stopped:\n\n" + e.Message, EventLogEntryType.Error);
                    LogManagement.AddToLog("An Exception occurred running the CAT Radius and the service stopped:\n\n" + e.Message, false, "SYS");
                }
            }
		}

        /// <summary>
        /// The function loads all global parameters from the registry.
        /// </summary>
        /// <returns></returns>
        static bool InitService()
        {
            // A false result ends start-up, and GlobalValues.ErrorMsg carries the reason.
            if (!GlobalValues.loadGlobalVauesFromRegistry())
            {
                LogManagement.AddToLog("Could not read Registry parameters. Error: " + GlobalValues.ErrorMsg);
                return false;
            }

            LogManagement.AddToLog("CAT Radius Debug Console started.", false, "FILEONLY");
            LogManagement.AddToLog("=================================", true, "FILEONLY");

            // The settings are echoed to the log so that each start-up log shows the configuration
            // in effect.
            LogManagement.AddToLog("CAT Radius Version: " + Assembly.GetExecutingAssembly().GetName().Version.ToString());
            LogManagement.AddToLog("Radius Log File Path: " + GlobalValues.RadiusLogFilePath);
            LogManagement.AddToLog("Hide OTP Text: " + GlobalValues.HideOTPText);
            LogManagement.AddToLog("DB Type: " + GlobalValues.DBType);
            LogManagement.AddToLog("Default DSN: " + GlobalValues.DefaultDSN);
            LogManagement.AddToLog("Grace Plus: " + GlobalValues.GracePlus);
            LogManagement.AddToLog("Grace Minus: " + GlobalValues.GraceMinus);
            LogManagement.AddToLog("OTP Length: " + GlobalValues.OTPLength);
            LogManagement.AddToLog("Radius Auth Port: " + GlobalValues.RadiusAuthPort);
            LogManagement.AddToLog("Using Fixed Password: " + GlobalValues.UsingFixedPW);
            LogManagement.AddToLog("AD Auth Enabled: " + GlobalValues.ADAuthEnabled);
            // The domain path is logged when ADAuthEnabled is empty or when a path is set.
            if (GlobalValues.ADAuthEnabled.Length <= 0 || GlobalValues.ADDomainPath.Length != 0)
                LogManagement.AddToLog("AD Auth Domain Path: " + GlobalValues.ADDomainPath);
            // The separator and SMS-only settings are logged only when ADAuthEnabled is non-empty,
            // whatever its text.
            if (GlobalValues.ADAuthEnabled.Length > 0)
            {
                LogManagement.AddToLog("AD PW Separator: " + GlobalValues.ADPWSeparator);
                LogManagement.AddToLog("Use AD Auth for SMS Only: " + GlobalValues.UseADForSMSOnly);
            }
            LogManagement.AddToLog("AD Sync Enabled: " + GlobalValues.AdSyncEnabled);

            LogManagement.AddToLog("Enable SMS Password: " + GlobalValues.EnableSendOTPService);
            // Compared case-insensitively against TRUE; any other value skips the SMS block.
            if (GlobalValues.EnableSendOTPService.ToUpper().Equals("TRUE"))
            {
                LogManagement.AddToLog("  OTP Message Text: " + GlobalValues.SentOTPMessage);
                LogManagement.AddToLog("  OTP Send By Email Parameters: " + GlobalValues.SMSSendByEmailParameters);
                LogManagement.AddToLog("  OTP Send ASP URL: " + GlobalValues.UsingASPURL);
                LogManagement.AddToLog("  OTP Send By ASP Parameters: " + GlobalValues.SMSSendByASPParameters);
                if (GlobalValues.SMSIsSentUsingEmail)
                {
                    LogManagement.AddToLog("  SMS Sent By: Email");
                }
                else
                {
                    LogManagement.AddToLog("  SMS Sent By: ASP");
                }

                LogManagement.AddToLog("  OTP is sent using: " + GlobalValues.SendOTPBy);
                LogManagement.AddToLog("  SMTP Host: " + GlobalValues.SMTPHost);
                LogManagement.AddToLog("  SMTP User ID: " + GlobalValues.SMTPUserID);
                // Only the password's length is logged, not its text.
                LogManagement.AddToLog("  SMTP Passwprd: " + GlobalValues.SMTPPassword.Length);
            }
            
            try
            {
                // The data access assembly name is fixed here; RadiusServer builds the full class
                // name from it.
                daAssemblyName = "LANTATRA.DataAccess.Sql";
                sAuthPort = GlobalValues.RadiusAuthPort;
            }
            catch (System.Exception e)
            {
                EventLog.WriteEntry("CAT Radius", "An Exception occurred while reading application settings:\n\n" + e.Message, EventLogEntryType.Error);
                LogManagement.AddToLog("An Exception occurred while reading application settings:\n\n" + e.Message, false, "SYS");
                return false;
            }

            // Each check below writes to both the event log and the application log and returns
            // false on the first failure, so the later checks are skipped.
            if (GlobalValues.DBType < 0)
            {
                EventLog.WriteEntry("CAT Radius", "Invalid DB Type, can't access DB.", EventLogEntryType.Error);
                LogManagement.AddToLog("Invalid DB Type, can't access DB.", false, "SYS");
                return false;
            }
            if (GlobalValues.DefaultDSN == "")
            {
                EventLog.WriteEntry("CAT Radius", "DSN is empty, can't access DB.", EventLogEntryType.Error);
                LogManagement.AddToLog("DSN is empty, can't access DB.", false, "SYS");
                return false;
            }
            if (daAssemblyName == null || daAssemblyName == "")
            {
                EventLog.WriteEntry("CAT Radius", "DataAccessAssemblyName property must be defined in config.", EventLogEntryType.Error);
                LogManagement.AddToLog("DataAccessAssemblyName property must be defined in config.", false, "SYS");
                return false;
            }
            // TryParse stores the parsed port in authPort, so "1812" gives 1812, while "18x2" or
            // an empty value fails start-up.
            if (sAuthPort == null || sAuthPort == "" || !Int32.TryParse(sAuthPort, out authPort))
            {
                EventLog.WriteEntry("CAT Radius", "RadiusAuthPort property must be defined in config.", EventLogEntryType.Error);
                LogManagement.AddToLog("RadiusAuthPort property must be defined in config.", false, "SYS");
                return false;
            }
            return true;
        }
    }
}
