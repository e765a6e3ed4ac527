// Stand-in for odbcad32.exe (the Windows ODBC Data Source Administrator): lists unixODBC's system data sources (name, driver,
// database) and adds one, a name and a database on the "MariaDB Unicode" driver at 127.0.0.1:3306 with the user cat.
using System;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace odbcad32
{
    public class AdminForm : Form
    {
        private const ushort ODBC_SYSTEM_DSN = 2;
        private const string Driver = "MariaDB Unicode";

        [DllImport("libodbcinst.so.2")]
        private static extern bool SQLSetConfigMode(ushort mode);
        [DllImport("libodbcinst.so.2")]
        private static extern int SQLGetPrivateProfileString(string section, string entry, string defaultValue, byte[] buffer, int size, string file);
        [DllImport("libodbcinst.so.2")]
        private static extern bool SQLWriteDSNToIni(string dsn, string driver);
        [DllImport("libodbcinst.so.2")]
        private static extern bool SQLWritePrivateProfileString(string section, string entry, string value, string file);

        private readonly ListView sources = new ListView { Name = "DataSources_Lst", View = View.Details, FullRowSelect = true };
        private readonly TextBox name = new TextBox { Name = "DsnName_Txt" };
        private readonly TextBox database = new TextBox { Name = "Database_Txt" };
        private readonly Button add = new Button { Name = "Add_PB", Text = "Add" };

        public AdminForm()
        {
            Text = "ODBC Data Source Administrator (stand-in): System DSN";
            ClientSize = new Size(460, 330);
            sources.Columns.Add("Name", 130);
            sources.Columns.Add("Driver", 140);
            sources.Columns.Add("Database", 160);
            sources.SetBounds(10, 10, 440, 180);
            Controls.Add(sources);
            Controls.Add(new Label { Text = "Data Source Name", Left = 10, Top = 205, Width = 120 });
            name.SetBounds(135, 202, 315, 22);
            Controls.Add(name);
            Controls.Add(new Label { Text = "Database", Left = 10, Top = 235, Width = 120 });
            database.SetBounds(135, 232, 315, 22);
            Controls.Add(database);
            Controls.Add(new Label { Text = "Driver " + Driver + ", server 127.0.0.1:3306, user cat", Left = 10, Top = 265, Width = 440 });
            add.SetBounds(135, 292, 80, 26);
            Controls.Add(add);
            add.Click += (s, e) => Add(name.Text.Trim(), database.Text.Trim());
            // Only system data sources are listed and added here; the Windows administrator also
            // has tabs for user and file data sources.
            SQLSetConfigMode(ODBC_SYSTEM_DSN);
            Reload();
        }

        private static string Read(string section, string entry)
        {
            byte[] buffer = new byte[8192];
            int n = SQLGetPrivateProfileString(section, entry, "", buffer, buffer.Length, "odbc.ini");
            return Encoding.UTF8.GetString(buffer, 0, Math.Max(n, 0));
        }

        private string[] Names()
        {
            return Read(null, null).Split(new[] { '\0' }, StringSplitOptions.RemoveEmptyEntries);
        }

        private void Reload()
        {
            sources.Items.Clear();
            foreach (string dsn in Names())
                sources.Items.Add(new ListViewItem(new[] { dsn, Read(dsn, "Driver"), Read(dsn, "Database") }));
        }

        /// <summary>Writes the system DSN as .ci/services.sh writes its own; an existing name is not replaced.</summary>
        private void Add(string dsn, string db)
        {
            if (dsn.Length == 0 || db.Length == 0)
                MessageBox.Show("Enter a data source name and a database.", Text);
            else if (Names().Contains(dsn, StringComparer.OrdinalIgnoreCase))
                MessageBox.Show("The data source " + dsn + " already exists.", Text);
            else if (!SQLWriteDSNToIni(dsn, Driver))
                MessageBox.Show("The data source " + dsn + " could not be written (invalid name, or no right to write the system odbc.ini).", Text);
            else
            {
                // Server, port, user and options are fixed here, whereas the Windows administrator
                // lets the user pick any installed driver and fill in that driver's own setup
                // dialog.
                string[,] values = { { "Server", "127.0.0.1" }, { "Port", "3306" }, { "Database", db }, { "User", "cat" }, { "Password", "cat" }, { "Option", "3" } };
                for (int i = 0; i < values.GetLength(0); i++)
                    SQLWritePrivateProfileString(dsn, values[i, 0], values[i, 1], "odbc.ini");
                name.Clear();
                database.Clear();
                Reload();
            }
        }

        [STAThread]
        public static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new AdminForm());
        }
    }
}
