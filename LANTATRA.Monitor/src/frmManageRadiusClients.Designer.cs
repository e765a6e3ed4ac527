namespace LANTATRA.Monitor
{
    partial class frmManageRadiusClients
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.txtClientIP = new System.Windows.Forms.TextBox();
            this.txtSharedSecret = new System.Windows.Forms.TextBox();
            this.pbAddClient = new System.Windows.Forms.Button();
            this.pbRemoveClient = new System.Windows.Forms.Button();
            this.pbClose = new System.Windows.Forms.Button();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(18, 12);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(46, 13);
            this.label4.TabIndex = 0;
            this.label4.Text = "Client IP";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(179, 12);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(75, 13);
            this.label3.TabIndex = 1;
            this.label3.Text = "Shared Secret";
            // 
            // txtClientIP
            // 
            this.txtClientIP.Location = new System.Drawing.Point(21, 28);
            this.txtClientIP.Name = "txtClientIP";
            this.txtClientIP.Size = new System.Drawing.Size(139, 20);
            this.txtClientIP.TabIndex = 2;
            // 
            // txtSharedSecret
            // 
            this.txtSharedSecret.Location = new System.Drawing.Point(182, 28);
            this.txtSharedSecret.Name = "txtSharedSecret";
            this.txtSharedSecret.Size = new System.Drawing.Size(117, 20);
            this.txtSharedSecret.TabIndex = 3;
            // 
            // pbAddClient
            // 
            this.pbAddClient.Location = new System.Drawing.Point(21, 56);
            this.pbAddClient.Name = "pbAddClient";
            this.pbAddClient.Size = new System.Drawing.Size(75, 23);
            this.pbAddClient.TabIndex = 4;
            this.pbAddClient.Text = "Add Client";
            this.pbAddClient.UseVisualStyleBackColor = true;
            this.pbAddClient.Click += new System.EventHandler(this.pbAddClient_Click);
            // 
            // pbRemoveClient
            // 
            this.pbRemoveClient.Location = new System.Drawing.Point(182, 56);
            this.pbRemoveClient.Name = "pbRemoveClient";
            this.pbRemoveClient.Size = new System.Drawing.Size(97, 23);
            this.pbRemoveClient.TabIndex = 5;
            this.pbRemoveClient.Text = "Remove Client";
            this.pbRemoveClient.UseVisualStyleBackColor = true;
            this.pbRemoveClient.Click += new System.EventHandler(this.pbRemoveClient_Click);
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.Location = new System.Drawing.Point(21, 85);
            this.dataGridView1.MultiSelect = false;
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.ReadOnly = true;
            this.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView1.Size = new System.Drawing.Size(278, 203);
            this.dataGridView1.TabIndex = 6;
            this.dataGridView1.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView1_CellClick);
            // 
            // pbClose
            // 
            this.pbClose.Location = new System.Drawing.Point(224, 296);
            this.pbClose.Name = "pbClose";
            this.pbClose.Size = new System.Drawing.Size(75, 23);
            this.pbClose.TabIndex = 7;
            this.pbClose.Text = "Close";
            this.pbClose.UseVisualStyleBackColor = true;
            this.pbClose.Click += new System.EventHandler(this.pbClose_Click);
            // 
            // frmManageRadiusClients
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(320, 331);
            this.Controls.Add(this.pbClose);
            this.Controls.Add(this.dataGridView1);
            this.Controls.Add(this.pbRemoveClient);
            this.Controls.Add(this.pbAddClient);
            this.Controls.Add(this.txtSharedSecret);
            this.Controls.Add(this.txtClientIP);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label4);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmManageRadiusClients";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "Manage Radius Clients";
            this.Load += new System.EventHandler(this.frmManageRadiusClients_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtClientIP;
        private System.Windows.Forms.TextBox txtSharedSecret;
        private System.Windows.Forms.Button pbAddClient;
        private System.Windows.Forms.Button pbRemoveClient;
        private System.Windows.Forms.Button pbClose;
        private System.Windows.Forms.DataGridView dataGridView1;
    }
}
