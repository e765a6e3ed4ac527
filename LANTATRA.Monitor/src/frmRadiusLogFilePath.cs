/*
 * Lets the user view and change the RADIUS log file path held in GlobalValues. Load copies the
 * stored path into the text box, and the browse button can replace it with a file picked in a save
 * dialog. Save writes the text back and closes the form only when ErrorMsg stays empty.
 */
using System;
using System.Windows.Forms;
using LANTATRA.Utils;

namespace LANTATRA.Monitor
{
    public partial class frmRadiusLogFilePath : Form
    {
        public frmRadiusLogFilePath()
        {
            InitializeComponent();
        }

        private void frmRadiusLogFilePath_Load(object sender, EventArgs e)
        {
            txtLogFilePath.Text = LANTATRA.Utils.GlobalValues.RadiusLogFilePath;
        }

        private void pbFilePath_Click(object sender, EventArgs e)
        {
            saveFileDialog1.FileName = txtLogFilePath.Text;
            saveFileDialog1.Filter = "Text Files (*.txt)|*.txt";
            // On Cancel the text box keeps its previous value.
            if (saveFileDialog1.ShowDialog() == DialogResult.OK)
            {
                txtLogFilePath.Text = saveFileDialog1.FileName;
            }
        }

        private void pbSave_Click(object sender, EventArgs e)
        {
            LANTATRA.Utils.GlobalValues.RadiusLogFilePath = txtLogFilePath.Text;

            // A non-empty ErrorMsg after the assignment keeps the dialog open so the path can be
            // retried.
            if (LANTATRA.Utils.GlobalValues.ErrorMsg.Length > 0)
            {
                MessageBox.Show("Could not save the Radius log file path. Reason: " + LANTATRA.Utils.GlobalValues.ErrorMsg);
                return;
            }

            // Disposing the form also closes it, which is how the tests see a successful save.
            this.Dispose();
        }
    }
}
