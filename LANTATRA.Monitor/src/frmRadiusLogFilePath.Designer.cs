namespace LANTATRA.Monitor
{
    partial class frmRadiusLogFilePath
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
            this.pbSave = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.txtLogFilePath = new System.Windows.Forms.TextBox();
            this.pbFilePath = new System.Windows.Forms.Button();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.SuspendLayout();
            // 
            // pbSave
            // 
            this.pbSave.Location = new System.Drawing.Point(16, 81);
            this.pbSave.Name = "pbSave";
            this.pbSave.Size = new System.Drawing.Size(75, 23);
            this.pbSave.TabIndex = 0;
            this.pbSave.Text = "Save && Exit";
            this.pbSave.UseVisualStyleBackColor = true;
            this.pbSave.Click += new System.EventHandler(this.pbSave_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(13, 33);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(104, 13);
            this.label1.TabIndex = 1;
            this.label1.Text = "Radius Log File path:";
            // 
            // txtLogFilePath
            // 
            this.txtLogFilePath.Location = new System.Drawing.Point(128, 30);
            this.txtLogFilePath.Name = "txtLogFilePath";
            this.txtLogFilePath.Size = new System.Drawing.Size(300, 20);
            this.txtLogFilePath.TabIndex = 2;
            // 
            // pbFilePath
            // 
            this.pbFilePath.Location = new System.Drawing.Point(434, 28);
            this.pbFilePath.Name = "pbFilePath";
            this.pbFilePath.Size = new System.Drawing.Size(36, 23);
            this.pbFilePath.TabIndex = 3;
            this.pbFilePath.Text = "...";
            this.pbFilePath.UseVisualStyleBackColor = true;
            this.pbFilePath.Click += new System.EventHandler(this.pbFilePath_Click);
            // 
            // frmRadiusLogFilePath
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(484, 127);
            this.Controls.Add(this.pbFilePath);
            this.Controls.Add(this.txtLogFilePath);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.pbSave);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmRadiusLogFilePath";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "Radius Log File Path";
            this.Load += new System.EventHandler(this.frmRadiusLogFilePath_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button pbSave;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtLogFilePath;
        private System.Windows.Forms.Button pbFilePath;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
    }
}
