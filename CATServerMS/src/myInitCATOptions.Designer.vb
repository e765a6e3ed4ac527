<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myInitCATOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.InitiateCAT_PB = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Back_PB = New System.Windows.Forms.Button
        Me.Radius_Chk = New System.Windows.Forms.CheckBox
        Me.AppAutoStart_Ck = New System.Windows.Forms.CheckBox
        Me.ADSyncEnabled_Chk = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'InitiateCAT_PB
        '
        Me.InitiateCAT_PB.Location = New System.Drawing.Point(19, 238)
        Me.InitiateCAT_PB.Name = "InitiateCAT_PB"
        Me.InitiateCAT_PB.Size = New System.Drawing.Size(130, 24)
        Me.InitiateCAT_PB.TabIndex = 12
        Me.InitiateCAT_PB.Text = "Initiate CAT && Continue"
        Me.InitiateCAT_PB.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(412, 91)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Initiation - Step 3"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Label2"
        '
        'Back_PB
        '
        Me.Back_PB.Location = New System.Drawing.Point(382, 238)
        Me.Back_PB.Name = "Back_PB"
        Me.Back_PB.Size = New System.Drawing.Size(49, 24)
        Me.Back_PB.TabIndex = 14
        Me.Back_PB.Text = "< Back"
        Me.Back_PB.UseVisualStyleBackColor = True
        '
        'Radius_Chk
        '
        Me.Radius_Chk.AutoSize = True
        Me.Radius_Chk.Location = New System.Drawing.Point(19, 111)
        Me.Radius_Chk.Name = "Radius_Chk"
        Me.Radius_Chk.Size = New System.Drawing.Size(110, 17)
        Me.Radius_Chk.TabIndex = 15
        Me.Radius_Chk.Text = "Radius is required"
        Me.ToolTip1.SetToolTip(Me.Radius_Chk, "Select this option if the installtion will use Radius")
        Me.Radius_Chk.UseVisualStyleBackColor = True
        '
        'AppAutoStart_Ck
        '
        Me.AppAutoStart_Ck.AutoSize = True
        Me.AppAutoStart_Ck.Location = New System.Drawing.Point(19, 143)
        Me.AppAutoStart_Ck.Name = "AppAutoStart_Ck"
        Me.AppAutoStart_Ck.Size = New System.Drawing.Size(177, 17)
        Me.AppAutoStart_Ck.TabIndex = 20
        Me.AppAutoStart_Ck.Text = "Start CATMonitor with WIndows"
        Me.ToolTip1.SetToolTip(Me.AppAutoStart_Ck, "Select this option have the CAT Monitor Icon in the Quick Launch area")
        Me.AppAutoStart_Ck.UseVisualStyleBackColor = True
        '
        'ADSyncEnabled_Chk
        '
        Me.ADSyncEnabled_Chk.AutoSize = True
        Me.ADSyncEnabled_Chk.Location = New System.Drawing.Point(19, 175)
        Me.ADSyncEnabled_Chk.Name = "ADSyncEnabled_Chk"
        Me.ADSyncEnabled_Chk.Size = New System.Drawing.Size(332, 17)
        Me.ADSyncEnabled_Chk.TabIndex = 21
        Me.ADSyncEnabled_Chk.Text = "Use Active Directory Auto Sync. Block manualy adding identities."
        Me.ToolTip1.SetToolTip(Me.ADSyncEnabled_Chk, "Select this option if the installation is using AD as the Users Information base." & _
                " Read the manual for more information.")
        Me.ADSyncEnabled_Chk.UseVisualStyleBackColor = True
        '
        'myInitCATOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ADSyncEnabled_Chk)
        Me.Controls.Add(Me.AppAutoStart_Ck)
        Me.Controls.Add(Me.Radius_Chk)
        Me.Controls.Add(Me.Back_PB)
        Me.Controls.Add(Me.InitiateCAT_PB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "myInitCATOptions"
        Me.Size = New System.Drawing.Size(510, 399)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents InitiateCAT_PB As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Back_PB As System.Windows.Forms.Button
    Friend WithEvents Radius_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents AppAutoStart_Ck As System.Windows.Forms.CheckBox
    Friend WithEvents ADSyncEnabled_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
