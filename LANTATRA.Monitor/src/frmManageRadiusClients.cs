/*
 * Lets an operator keep the clients table. Each action opens its own ODBC connection: loading the
 * form and every successful add or remove call RefreshClientList, which refills the grid. A click
 * on a row copies its two cells into the text boxes that Add and Remove read. Failures are shown
 * in message boxes, and after a failed add or remove the grid keeps its old rows.
 */
using System;
using System.Data;
using System.Data.Odbc;
using System.Windows.Forms;
using LANTATRA.Utils;

namespace LANTATRA.Monitor
{
    /// <summary>
    /// Lists, adds and removes the RADIUS clients (table clients: ip_address, shared_secret) in the data source that
    /// GlobalValues.DefaultDSN names; the server reads the table when it starts.
    /// </summary>
    public partial class frmManageRadiusClients : Form
    {
        /// <summary>
        /// Holds the reason for the last ExecuteSQL failure; each call clears it first.
        /// </summary>
        private string errormsg = "";

        public frmManageRadiusClients()
        {
            InitializeComponent();
        }

        private void frmManageRadiusClients_Load(object sender, EventArgs e)
        {
            RefreshClientList();
        }

        private void RefreshClientList()
        {
            DataTable dt = new DataTable("clients");
            try
            {
                using (OdbcConnection conn = new OdbcConnection("DSN=" + LANTATRA.Utils.GlobalValues.DefaultDSN))
                using (OdbcDataAdapter da = new OdbcDataAdapter("select ip_address, shared_secret from clients", conn))
                {
                    // Fill opens and closes the connection itself.
                    da.Fill(dt);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not read the Radius clients. Reason: " + ex.Message);
            }
            // A new table is built on every call; if the read fails, the empty table is still
            // bound, so the grid goes blank instead of keeping stale rows.
            dataGridView1.DataSource = dt;
            dataGridView1.Refresh();
        }

        /// <summary>
        /// Runs one SQL command with its values as ODBC parameters; returns false, with the reason in errormsg, on failure.
        /// </summary>
        private bool ExecuteSQL(string strSQL, params string[] values)
        {
            errormsg = "";
            try
            {
                using (OdbcConnection conn = new OdbcConnection("DSN=" + LANTATRA.Utils.GlobalValues.DefaultDSN))
                using (OdbcCommand cmd = new OdbcCommand(strSQL, conn))
                {
                    foreach (string value in values)
                    {
                        // ODBC takes these in the order of the ? marks, so values must be passed
                        // in the order the SQL lists its columns.
                        cmd.Parameters.AddWithValue("?", value);
                    }
                    conn.Open();
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                errormsg = ex.Message;
                return false;
            }
            return true;
        }

        private void dataGridView1_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Fills the boxes from the row the user clicked.
            if (dataGridView1.CurrentRow == null) return;
            // Cell 0 is ip_address and cell 1 is shared_secret, the column order of the SELECT in
            // RefreshClientList.
            txtClientIP.Text = Convert.ToString(dataGridView1.CurrentRow.Cells[0].Value);
            txtSharedSecret.Text = Convert.ToString(dataGridView1.CurrentRow.Cells[1].Value);
        }

        private void pbAddClient_Click(object sender, EventArgs e)
        {
            if (txtClientIP.Text.Trim().Length == 0)
            {
                MessageBox.Show("Invalid Client IP.");
                return;
            }

            // The trimmed secret needs at least four characters; three or fewer are refused.
            if (txtSharedSecret.Text.Trim().Length < 4)
            {
                MessageBox.Show("Invalid Shared Secret. Must be more than 4 characters.");
                return;
            }

            // Both values are stored trimmed.
            if (ExecuteSQL("INSERT INTO clients (ip_address, shared_secret) VALUES(?, ?)", txtClientIP.Text.Trim(), txtSharedSecret.Text.Trim()) == false)
            {
                MessageBox.Show("Failed to add client. Reason: " + errormsg);
                return;
            }

            RefreshClientList();
        }

        private void pbRemoveClient_Click(object sender, EventArgs e)
        {
            if (txtClientIP.Text.Length == 0)
            {
                MessageBox.Show("Please select or enter a Client IP.");
                return;
            }

            if (MessageBox.Show("You are about to remove client IP: " + txtClientIP.Text + " Please press OK to continue.", "Notice", MessageBoxButtons.OKCancel) == DialogResult.Cancel)
            {
                return;
            }

            // The IP is trimmed for the DELETE, so a value typed with spaces around it still
            // matches the trimmed value stored by Add.
            if (ExecuteSQL("DELETE FROM clients WHERE ip_address = ?", txtClientIP.Text.Trim()) == false)
            {
                MessageBox.Show("Failed to remove client. Reason: " + errormsg);
                return;
            }

            RefreshClientList();
        }

        private void pbClose_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }
    }
}
