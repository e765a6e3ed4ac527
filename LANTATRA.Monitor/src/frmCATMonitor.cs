/*
 * Runs as a hidden form whose only visible part is a tray icon. From the tray menu the user can
 * check, start and stop the CATRadiusAuthServer service, run its executable in debug mode, run or
 * stop the CATADAutoSync service, open both log files and open the settings dialogs. Settings come
 * from LANTATRA.Utils.GlobalValues, which is loaded from the registry once when the form loads.
 * The status lines are refreshed each time the menu opens and after each Radius action. The
 * debug-mode process is kept in prRadiusDebugMode so that later start or stop actions can kill it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ServiceProcess;
using LANTATRA.Utils;
using LANTATRA.Monitor.Properties;
using System.Diagnostics;
using System.IO;

namespace LANTATRA.Monitor
{
    public partial class frmCATMonitor : Form
    {
        /// <summary>
        /// Upper bound for each WaitForStatus call: 1,000,000 ms is 1000 seconds, about 16.7
        /// minutes. The handlers wait synchronously, so the tray menu does not respond during that
        /// wait.
        /// </summary>
        TimeSpan timeout = TimeSpan.FromMilliseconds(1000000);

        public frmCATMonitor()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Hides the form so only the tray icon remains, then loads settings. A registry load
        /// failure is reported, but startup goes on with whatever GlobalValues then holds.
        /// </summary>
        private void frmCATMonitor_Load(object sender, EventArgs e)
        {
            this.Hide();
            notifyIcon1.Visible = true;
            notifyIcon1.ShowBalloonTip(1000);

            if (LANTATRA.Utils.GlobalValues.loadGlobalVauesFromRegistry() == false)
            {
                MessageBox.Show("Could not load registry parameters. Reason: " + LANTATRA.Utils.GlobalValues.ErrorMsg);
            }

            IsRadiusRunning();

            // When AD sync is off, the status item keeps this text and the three AD sync actions
            // stay hidden for the whole session, because no code here makes them visible again.
            if (LANTATRA.Utils.GlobalValues.AdSyncEnabled == false)
            {
                CATADSyncStatus.Text = "AD Auto Sync is disabled";
                runCATADSyncNowToolStripMenuItem.Visible = false;
                stopCATADSyncServiceToolStripMenuItem.Visible = false;
                openADSyncLogFileToolStripMenuItem.Visible = false;
            }
        }

        private void aboutCATMonitorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmAbout showForm = new frmAbout();
            showForm.ShowDialog();
        }

        private void exitCATMonitorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Mono's tray icon left to the finalizer waits for an X event that never comes, and the process never ends.
            notifyIcon1.Visible = false;
            // Disposing the form passed to Application.Run destroys its handle, which ends the
            // message loop and lets the process exit.
            this.Dispose();
        }

        /// <summary>
        /// Returns true only when the service is in the Running state; StartPending, Paused and
        /// every other state count as not running. The result is mirrored in the status item's text
        /// and colour and in the tray icon. An exception from reading Status, such as when the
        /// service does not exist, reaches the caller.
        /// </summary>
        private bool IsRadiusRunning()
        {
            using ServiceController sc = new ServiceController();
            sc.ServiceName = "CATRadiusAuthServer";

            if (sc.Status == ServiceControllerStatus.Running)
            {
                cATRadiusIsToolStripMenuItem.Text = "CAT Radius is RUNNING !";
                cATRadiusIsToolStripMenuItem.BackColor = System.Drawing.Color.Green;
                notifyIcon1.Icon = Resources.CATISOn;
                return true;
            }
            else
            {
                cATRadiusIsToolStripMenuItem.Text = "CAT Radius is NOT running";
                cATRadiusIsToolStripMenuItem.BackColor = System.Drawing.Color.Red;
                notifyIcon1.Icon = Resources.CATISOff;
                return false;
            }
        }

        /// <summary>
        /// When AD sync is disabled, no service is queried: the status item is only coloured red
        /// and false is returned. Otherwise the text and colour follow whether CATADAutoSync is
        /// Running.
        /// </summary>
        private bool IsADSyncRunning()
        {
            if (LANTATRA.Utils.GlobalValues.AdSyncEnabled == false)
            {
                CATADSyncStatus.BackColor = System.Drawing.Color.Red;
                return false;
            }
            else
            {
                CATADSyncStatus.Text = "AD Auto Sync is disabled";

                using ServiceController sc = new ServiceController();
                sc.ServiceName = "CATADAutoSync";

                if (sc.Status == ServiceControllerStatus.Running)
                {
                    CATADSyncStatus.Text = "CAT AD Sync is RUNNING !";
                    CATADSyncStatus.BackColor = System.Drawing.Color.Green;

                    return true;
                }
                else
                {
                    CATADSyncStatus.Text = "CAT AD Sync is NOT running";
                    CATADSyncStatus.BackColor = System.Drawing.Color.Red;

                    return false;
                }
            }
        }

        /// <summary>
        /// Restarts the service in normal mode: stop it if it is running, kill any debug-mode
        /// process started from this form, then start it. A failed stop is reported, but the start
        /// is still attempted.
        /// </summary>
        private void startCATRadiusInNormalModeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using ServiceController sc = new ServiceController();
            sc.ServiceName = "CATRadiusAuthServer";

            if (sc.Status == ServiceControllerStatus.Running)
            {
                try
                {
                    sc.Stop();
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Could not stop the currently running CAT Radius process: " + ex.Message);
                }
            }

            // Done before the start so that a debug-mode instance launched from this menu does not
            // keep running next to the service.
            closeRadiusDebugMode();

            try
            {
                sc.Start();
                sc.WaitForStatus(ServiceControllerStatus.Running, timeout);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not start the CAT Radius process: " + ex.Message);
            }

            IsRadiusRunning();
        }

        private void addRadiusClientsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmManageRadiusClients showForm = new frmManageRadiusClients();
            showForm.ShowDialog();
        }

        /// <summary>
        /// Stops the service and also kills any debug-mode process, so both ways of running that
        /// this menu can start are ended.
        /// </summary>
        private void stopCATRadiusToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using ServiceController sc = new ServiceController();
            sc.ServiceName = "CATRadiusAuthServer";

            if (sc.Status == ServiceControllerStatus.Running)
            {
                try
                {
                    sc.Stop();
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Could not stop the currently running CAT Radius process: " + ex.Message);
                }
            }

            closeRadiusDebugMode();
            IsRadiusRunning();
        }

        /// <summary>
        /// Replaces the service with the executable at RadiusServiceExePath, run with the argument
        /// mode=debug. The service is stopped and any earlier debug process is killed first.
        /// </summary>
        private void startCATRadiusInDebugModeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using ServiceController sc = new ServiceController();
            sc.ServiceName = "CATRadiusAuthServer";

            if (sc.Status == ServiceControllerStatus.Running)
            {
                try
                {
                    sc.Stop();
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Could not stop the currently running CAT Radius process: " + ex.Message);
                }
            }

            closeRadiusDebugMode();

           

            try
            {
                string s = LANTATRA.Utils.GlobalValues.RadiusServiceExePath;
                // An empty path launches nothing and shows no message. A null path makes Length
                // throw, which the outer catch reports as a start failure.
                if (s.Length > 0)
                {
                    try
                    {
                        // Kept in the field so closeRadiusDebugMode can kill it later; each launch
                        // replaces the earlier Process object.
                        prRadiusDebugMode = new Process();
                        prRadiusDebugMode.StartInfo.FileName = s;
                        prRadiusDebugMode.StartInfo.Arguments = "mode=debug";
                        prRadiusDebugMode.Start();
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("Failed to start CAT Radius in debug mode: " + ex.Message);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not start the CAT Radius process: " + ex.Message);
            }

            // Only the service is checked, so after a debug launch the status item shows NOT
            // running even while the debug process is up.
            IsRadiusRunning();
        }

        /// <summary>
        /// Kill throws when the process has already exited or never started, and the empty catch
        /// absorbs that. The field is not cleared, so later calls try the old Process again and are
        /// absorbed the same way.
        /// </summary>
        private void closeRadiusDebugMode()
        {
            try
            {
                if (prRadiusDebugMode != null) prRadiusDebugMode.Kill();
            }
            catch { }
        }

        private void setRadiusLogFilePatrhToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmRadiusLogFilePath showPath = new frmRadiusLogFilePath();
            showPath.ShowDialog();
        }

        /// <summary>
        /// Opens the Radius log with the program the shell associates with it. firefox must not be
        /// null, because Length is read before the try.
        /// </summary>
        private void openRadiusLogFileToolStripMenuItem_Click(object sender, EventArgs e)
        {
            string firefox = LANTATRA.Utils.GlobalValues.RadiusLogFilePath;
            
            if (firefox.Length > 0)
            {
                try
                {
                    ProcessStartInfo startInfo = new ProcessStartInfo();
                    startInfo.FileName = firefox;
                    startInfo.UseShellExecute = true;
                    // Mono on Linux never reaches its own xdg-open fallback for a document: the file goes to xdg-open.
                    if (Environment.OSVersion.Platform == PlatformID.Unix) { startInfo.Arguments = "\"" + startInfo.FileName + "\""; startInfo.FileName = "xdg-open"; }
                    Process.Start(startInfo);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Couldnot open Log File at: " + firefox + ". Reason: " + ex.Message);
                }
            }
            else
            {
                MessageBox.Show("Radius Log File path is empty.");
            }
        }

        private void setRadiusPortToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmRadiusPort showForm = new frmRadiusPort();
            showForm.ShowDialog();
        }

        /// <summary>
        /// Requests an immediate AD sync: stop the service, write ADSyncNow=True to the registry,
        /// then start the service again. A failed stop or a failed registry write returns before
        /// the start. A failed start is reported, and the closing message is still shown.
        /// </summary>
        private void runCATADSyncNowToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using ServiceController sc = new ServiceController();
            sc.ServiceName = "CATADAutoSync";

            if (sc.Status == ServiceControllerStatus.Running)
            {
                try
                {
                    sc.Stop();
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Could not stop the currently running CAT AD Sync process: " + ex.Message);
                    return;
                }
            }

            if (GeneralUtils.SaveRegKey("ADSyncNow", "True") == false)
            {
                MessageBox.Show("Could not set the ADSyncNow to true. Reason: " + GeneralUtils.ErrorMsg);
                return;
            }

            try
            {
                sc.Start();
                sc.WaitForStatus(ServiceControllerStatus.Running, timeout);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not start the CAT AD Sync process: " + ex.Message);
            }

            MessageBox.Show("The CAT AD Sync Service will run soon as possible.");
        }

        /// <summary>
        /// Stops CATADAutoSync if it is running and reports the resulting status. If it was not
        /// running, nothing is changed and its current status is reported.
        /// </summary>
        private void stopCATADSyncServiceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using ServiceController sc = new ServiceController();
            sc.ServiceName = "CATADAutoSync";

            if (sc.Status == ServiceControllerStatus.Running)
            {
                try
                {
                    sc.Stop();
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Could not stop the currently running CAT AD Sync process: " + ex.Message);
                    return;
                }
            }

            MessageBox.Show("CAT AD Sync Service is now " + sc.Status);
        }

        /// <summary>
        /// Runs on every menu opening, so the status lines and log items reflect the current
        /// services and files. File.Exists returns false for a null or empty path, which leaves the
        /// matching open item disabled.
        /// </summary>
        private void contextMenuStrip1_Opened(object sender, EventArgs e)
        {
            IsRadiusRunning();

            string logPath = LANTATRA.Utils.GlobalValues.RadiusLogFilePath;
            if (File.Exists(logPath) == false)
            {
                openRadiusLogFileToolStripMenuItem.Enabled = false;
            }
            else
            {
                openRadiusLogFileToolStripMenuItem.Enabled = true;
            }

            // With AD sync disabled this only colours the status item red; the AD log item is
            // still set but stays hidden.
            IsADSyncRunning();

            logPath = LANTATRA.Utils.GlobalValues.ADLogPath;
            if (File.Exists(logPath) == false)
            {
                openADSyncLogFileToolStripMenuItem.Enabled = false;
            }
            else
            {
                openADSyncLogFileToolStripMenuItem.Enabled = true;
            }
        }

        /// <summary>
        /// Same steps as the Radius log handler, applied to ADLogPath.
        /// </summary>
        private void openADSyncLogFileToolStripMenuItem_Click(object sender, EventArgs e)
        {
            string fp = LANTATRA.Utils.GlobalValues.ADLogPath;

            if (fp.Length > 0)
            {
                try
                {
                    ProcessStartInfo startInfo = new ProcessStartInfo();
                    startInfo.FileName = fp;
                    startInfo.UseShellExecute = true;
                    // Mono on Linux never reaches its own xdg-open fallback for a document: the file goes to xdg-open.
                    if (Environment.OSVersion.Platform == PlatformID.Unix) { startInfo.Arguments = "\"" + startInfo.FileName + "\""; startInfo.FileName = "xdg-open"; }
                    Process.Start(startInfo);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Couldnot open Log File at: " + fp + ". Reason: " + ex.Message);
                }
            }
            else
            {
                MessageBox.Show("AD Sync Log File path is empty.");
            }
        }
    }
}
