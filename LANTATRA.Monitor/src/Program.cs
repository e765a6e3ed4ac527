using System;
using System.Windows.Forms;

namespace LANTATRA.Monitor
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // The form hides itself on load, so the app lives only in the tray icon.
            Application.Run(new frmCATMonitor());
        }
    }
}
