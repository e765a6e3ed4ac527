/*
 * Shows the About dialog: on load the version label is filled from Application.ProductVersion, and
 * OK disposes the form, which closes it.
 */
using System;
using System.Windows.Forms;

namespace LANTATRA.Monitor
{
    /// <summary>
    /// About CAT Monitor, opened from the tray menu.
    /// </summary>
    public partial class frmAbout : Form
    {
        public frmAbout()
        {
            InitializeComponent();
        }

        private void frmAbout_Load(object sender, EventArgs e)
        {
            labelVersion.Text = "Version " + Application.ProductVersion;
        }

        private void okButton_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }
    }
}
