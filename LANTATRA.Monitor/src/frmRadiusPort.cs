/*
 * Dialog for editing the Radius authentication port kept in GlobalValues.RadiusAuthPort. Load
 * copies the stored value into the text box; Save validates it, stores it and closes the dialog.
 */
using System;
using System.Windows.Forms;
using LANTATRA.Utils;

namespace LANTATRA.Monitor
{
    public partial class frmRadiusPort : Form
    {
        public frmRadiusPort()
        {
            InitializeComponent();
        }

 private void frmRadiusPort_Load(object sender, EventArgs e)
        {
            txtAuthenticationPort.Text = LANTATRA.Utils.GlobalValues.RadiusAuthPort;
        }

        private void pbSave_Click(object sender, EventArgs e)
        {
            // Only an integer port 1..65535 is accepted; it is stored as the typed string.
            int port;
            if (!int.TryParse(txtAuthenticationPort.Text, out port) || port < 1 || port > 65535)
            {
                MessageBox.Show("Invalid Radius Port number.");
                return;
            }

            // int.TryParse also accepts surrounding spaces, so " 1812 " passes the check and is
            // stored with those spaces.
            LANTATRA.Utils.GlobalValues.RadiusAuthPort = txtAuthenticationPort.Text;
           

            // Success is judged by GlobalValues.ErrorMsg after the assignment; a non-empty message
            // is shown and the dialog stays open.
            if (LANTATRA.Utils.GlobalValues.ErrorMsg.Length > 0)
            {
                MessageBox.Show("Could not save the Radius port. Reason: " + LANTATRA.Utils.GlobalValues.ErrorMsg);
                return;
            }

            this.Dispose();
        }
    }
}
