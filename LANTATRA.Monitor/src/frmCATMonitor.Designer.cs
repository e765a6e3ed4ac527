namespace LANTATRA.Monitor
{
    partial class frmCATMonitor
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCATMonitor));
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.aboutCATMonitorToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exitCATMonitorToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.cATRadiusIsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.startCATRadiusInNormalModeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.startCATRadiusInDebugModeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.stopCATRadiusToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.addRadiusClientsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.setRadiusPortToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.setRadiusLogFilePatrhToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.openRadiusLogFileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.CATADSyncStatus = new System.Windows.Forms.ToolStripMenuItem();
            this.runCATADSyncNowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.stopCATADSyncServiceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.openADSyncLogFileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.notifyIcon1 = new System.Windows.Forms.NotifyIcon(this.components);
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.contextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.aboutCATMonitorToolStripMenuItem,
            this.exitCATMonitorToolStripMenuItem,
            this.toolStripSeparator1,
            this.cATRadiusIsToolStripMenuItem,
            this.startCATRadiusInNormalModeToolStripMenuItem,
            this.startCATRadiusInDebugModeToolStripMenuItem,
            this.stopCATRadiusToolStripMenuItem,
            this.toolStripSeparator2,
            this.addRadiusClientsToolStripMenuItem,
            this.setRadiusPortToolStripMenuItem,
            this.setRadiusLogFilePatrhToolStripMenuItem,
            this.openRadiusLogFileToolStripMenuItem,
            this.toolStripSeparator3,
            this.CATADSyncStatus,
            this.runCATADSyncNowToolStripMenuItem,
            this.stopCATADSyncServiceToolStripMenuItem,
            this.openADSyncLogFileToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(233, 330);
            this.contextMenuStrip1.Opened += new System.EventHandler(this.contextMenuStrip1_Opened);
            // 
            // aboutCATMonitorToolStripMenuItem
            // 
            this.aboutCATMonitorToolStripMenuItem.Name = "aboutCATMonitorToolStripMenuItem";
            this.aboutCATMonitorToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.aboutCATMonitorToolStripMenuItem.Text = "About CAT Monitor";
            this.aboutCATMonitorToolStripMenuItem.Click += new System.EventHandler(this.aboutCATMonitorToolStripMenuItem_Click);
            // 
            // exitCATMonitorToolStripMenuItem
            // 
            this.exitCATMonitorToolStripMenuItem.Name = "exitCATMonitorToolStripMenuItem";
            this.exitCATMonitorToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.exitCATMonitorToolStripMenuItem.Text = "Exit CAT Monitor";
            this.exitCATMonitorToolStripMenuItem.Click += new System.EventHandler(this.exitCATMonitorToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(229, 6);
            // 
            // cATRadiusIsToolStripMenuItem
            // 
            this.cATRadiusIsToolStripMenuItem.Name = "cATRadiusIsToolStripMenuItem";
            this.cATRadiusIsToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.cATRadiusIsToolStripMenuItem.Text = "CAT Radius is:";
            // 
            // startCATRadiusInNormalModeToolStripMenuItem
            // 
            this.startCATRadiusInNormalModeToolStripMenuItem.Name = "startCATRadiusInNormalModeToolStripMenuItem";
            this.startCATRadiusInNormalModeToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.startCATRadiusInNormalModeToolStripMenuItem.Text = "Start CAT Radius in Normal mode";
            this.startCATRadiusInNormalModeToolStripMenuItem.Click += new System.EventHandler(this.startCATRadiusInNormalModeToolStripMenuItem_Click);
            // 
            // startCATRadiusInDebugModeToolStripMenuItem
            // 
            this.startCATRadiusInDebugModeToolStripMenuItem.Name = "startCATRadiusInDebugModeToolStripMenuItem";
            this.startCATRadiusInDebugModeToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.startCATRadiusInDebugModeToolStripMenuItem.Text = "Start CAT Radius in Debug Mode";
            this.startCATRadiusInDebugModeToolStripMenuItem.Click += new System.EventHandler(this.startCATRadiusInDebugModeToolStripMenuItem_Click);
            // 
            // stopCATRadiusToolStripMenuItem
            // 
            this.stopCATRadiusToolStripMenuItem.Name = "stopCATRadiusToolStripMenuItem";
            this.stopCATRadiusToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.stopCATRadiusToolStripMenuItem.Text = "Stop CAT Radius";
            this.stopCATRadiusToolStripMenuItem.Click += new System.EventHandler(this.stopCATRadiusToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(229, 6);
            // 
            // addRadiusClientsToolStripMenuItem
            // 
            this.addRadiusClientsToolStripMenuItem.Name = "addRadiusClientsToolStripMenuItem";
            this.addRadiusClientsToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.addRadiusClientsToolStripMenuItem.Text = "Manage Radius Clients";
            this.addRadiusClientsToolStripMenuItem.Click += new System.EventHandler(this.addRadiusClientsToolStripMenuItem_Click);
            // 
            // setRadiusPortToolStripMenuItem
            // 
            this.setRadiusPortToolStripMenuItem.Name = "setRadiusPortToolStripMenuItem";
            this.setRadiusPortToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.setRadiusPortToolStripMenuItem.Text = "Set Radius port";
            this.setRadiusPortToolStripMenuItem.Click += new System.EventHandler(this.setRadiusPortToolStripMenuItem_Click);
            // 
            // setRadiusLogFilePatrhToolStripMenuItem
            // 
            this.setRadiusLogFilePatrhToolStripMenuItem.Name = "setRadiusLogFilePatrhToolStripMenuItem";
            this.setRadiusLogFilePatrhToolStripMenuItem.ShowShortcutKeys = false;
            this.setRadiusLogFilePatrhToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.setRadiusLogFilePatrhToolStripMenuItem.Text = "Set Radius Log file path";
            this.setRadiusLogFilePatrhToolStripMenuItem.Click += new System.EventHandler(this.setRadiusLogFilePatrhToolStripMenuItem_Click);
            // 
            // openRadiusLogFileToolStripMenuItem
            // 
            this.openRadiusLogFileToolStripMenuItem.Name = "openRadiusLogFileToolStripMenuItem";
            this.openRadiusLogFileToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.openRadiusLogFileToolStripMenuItem.Text = "Open Radius Log File";
            this.openRadiusLogFileToolStripMenuItem.Click += new System.EventHandler(this.openRadiusLogFileToolStripMenuItem_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(229, 6);
            // 
            // CATADSyncStatus
            // 
            this.CATADSyncStatus.Name = "CATADSyncStatus";
            this.CATADSyncStatus.Size = new System.Drawing.Size(232, 22);
            this.CATADSyncStatus.Text = "CAT AD Sync Status";
            // 
            // runCATADSyncNowToolStripMenuItem
            // 
            this.runCATADSyncNowToolStripMenuItem.Name = "runCATADSyncNowToolStripMenuItem";
            this.runCATADSyncNowToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.runCATADSyncNowToolStripMenuItem.Text = "Run CAT AD Sync Now";
            this.runCATADSyncNowToolStripMenuItem.Click += new System.EventHandler(this.runCATADSyncNowToolStripMenuItem_Click);
            // 
            // stopCATADSyncServiceToolStripMenuItem
            // 
            this.stopCATADSyncServiceToolStripMenuItem.Name = "stopCATADSyncServiceToolStripMenuItem";
            this.stopCATADSyncServiceToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.stopCATADSyncServiceToolStripMenuItem.Text = "Stop CAT AD Sync service";
            this.stopCATADSyncServiceToolStripMenuItem.Click += new System.EventHandler(this.stopCATADSyncServiceToolStripMenuItem_Click);
            // 
            // openADSyncLogFileToolStripMenuItem
            // 
            this.openADSyncLogFileToolStripMenuItem.Name = "openADSyncLogFileToolStripMenuItem";
            this.openADSyncLogFileToolStripMenuItem.Size = new System.Drawing.Size(232, 22);
            this.openADSyncLogFileToolStripMenuItem.Text = "Open AD Sync Log File";
            this.openADSyncLogFileToolStripMenuItem.Click += new System.EventHandler(this.openADSyncLogFileToolStripMenuItem_Click);
            // 
            // notifyIcon1
            // 
            this.notifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info;
            this.notifyIcon1.BalloonTipText = "CATRadius  Monitor is Started";
            this.notifyIcon1.ContextMenuStrip = this.contextMenuStrip1;
            this.notifyIcon1.Icon = ((System.Drawing.Icon)(resources.GetObject("notifyIcon1.Icon")));
            this.notifyIcon1.Text = "CAT Quick Monitor";
            this.notifyIcon1.Visible = true;
            // 
            // frmCATMonitor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(292, 273);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmCATMonitor";
            this.ShowInTaskbar = false;
            this.Text = "CAT Monitor - hidden";
            this.WindowState = System.Windows.Forms.FormWindowState.Minimized;
            this.Load += new System.EventHandler(this.frmCATMonitor_Load);
            this.contextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.NotifyIcon notifyIcon1;
        private System.Windows.Forms.ToolStripMenuItem aboutCATMonitorToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem cATRadiusIsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem startCATRadiusInNormalModeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem startCATRadiusInDebugModeToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem addRadiusClientsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem setRadiusPortToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem setRadiusLogFilePatrhToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem openRadiusLogFileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem exitCATMonitorToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem stopCATRadiusToolStripMenuItem;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem runCATADSyncNowToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem stopCATADSyncServiceToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem CATADSyncStatus;
        private System.Windows.Forms.ToolStripMenuItem openADSyncLogFileToolStripMenuItem;
        private System.Diagnostics.Process prRadiusDebugMode;
    }
}
