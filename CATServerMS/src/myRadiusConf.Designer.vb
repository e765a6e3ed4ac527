<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myRadiusConf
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPrtUpdate = New System.Windows.Forms.Button()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ckHideOTPText = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtRadiusTxtLogFilePath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pbRemoveClient = New System.Windows.Forms.Button()
        Me.pbAddClient = New System.Windows.Forms.Button()
        Me.txtSharedSecret = New System.Windows.Forms.TextBox()
        Me.txtClientIP = New System.Windows.Forms.TextBox()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.pbFilePath = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 23)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Radius Port:"
        '
        'btnPrtUpdate
        '
        Me.btnPrtUpdate.Location = New System.Drawing.Point(9, 93)
        Me.btnPrtUpdate.Name = "btnPrtUpdate"
        Me.btnPrtUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnPrtUpdate.TabIndex = 16
        Me.btnPrtUpdate.Text = "Update"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(141, 13)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(72, 20)
        Me.txtPort.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pbFilePath)
        Me.GroupBox1.Controls.Add(Me.ckHideOTPText)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtRadiusTxtLogFilePath)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnPrtUpdate)
        Me.GroupBox1.Controls.Add(Me.txtPort)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(538, 122)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        '
        'ckHideOTPText
        '
        Me.ckHideOTPText.AutoSize = True
        Me.ckHideOTPText.Checked = True
        Me.ckHideOTPText.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckHideOTPText.Location = New System.Drawing.Point(141, 64)
        Me.ckHideOTPText.Name = "ckHideOTPText"
        Me.ckHideOTPText.Size = New System.Drawing.Size(15, 14)
        Me.ckHideOTPText.TabIndex = 20
        Me.ckHideOTPText.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Hide OTP in Log"
        '
        'txtRadiusTxtLogFilePath
        '
        Me.txtRadiusTxtLogFilePath.Location = New System.Drawing.Point(141, 39)
        Me.txtRadiusTxtLogFilePath.Name = "txtRadiusTxtLogFilePath"
        Me.txtRadiusTxtLogFilePath.Size = New System.Drawing.Size(327, 20)
        Me.txtRadiusTxtLogFilePath.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 23)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "RadiusTxt Log File path:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(179, 149)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Shared Secret"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 149)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Client IP"
        '
        'pbRemoveClient
        '
        Me.pbRemoveClient.Location = New System.Drawing.Point(182, 193)
        Me.pbRemoveClient.Name = "pbRemoveClient"
        Me.pbRemoveClient.Size = New System.Drawing.Size(97, 23)
        Me.pbRemoveClient.TabIndex = 24
        Me.pbRemoveClient.Text = "Remove Client"
        Me.pbRemoveClient.UseVisualStyleBackColor = True
        '
        'pbAddClient
        '
        Me.pbAddClient.Location = New System.Drawing.Point(21, 193)
        Me.pbAddClient.Name = "pbAddClient"
        Me.pbAddClient.Size = New System.Drawing.Size(75, 23)
        Me.pbAddClient.TabIndex = 23
        Me.pbAddClient.Text = "Add Client"
        Me.pbAddClient.UseVisualStyleBackColor = True
        '
        'txtSharedSecret
        '
        Me.txtSharedSecret.Location = New System.Drawing.Point(182, 165)
        Me.txtSharedSecret.Name = "txtSharedSecret"
        Me.txtSharedSecret.Size = New System.Drawing.Size(117, 20)
        Me.txtSharedSecret.TabIndex = 22
        '
        'txtClientIP
        '
        Me.txtClientIP.Location = New System.Drawing.Point(21, 165)
        Me.txtClientIP.Name = "txtClientIP"
        Me.txtClientIP.Size = New System.Drawing.Size(139, 20)
        Me.txtClientIP.TabIndex = 21
        '
        'dataGridView1
        '
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView1.Location = New System.Drawing.Point(21, 222)
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.ReadOnly = True
        Me.dataGridView1.Size = New System.Drawing.Size(278, 203)
        Me.dataGridView1.TabIndex = 19
        '
        'pbFilePath
        '
        Me.pbFilePath.Location = New System.Drawing.Point(483, 37)
        Me.pbFilePath.Name = "pbFilePath"
        Me.pbFilePath.Size = New System.Drawing.Size(36, 23)
        Me.pbFilePath.TabIndex = 21
        Me.pbFilePath.Text = "..."
        Me.pbFilePath.UseVisualStyleBackColor = True
        '
        'myRadiusConf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.pbRemoveClient)
        Me.Controls.Add(Me.pbAddClient)
        Me.Controls.Add(Me.txtSharedSecret)
        Me.Controls.Add(Me.txtClientIP)
        Me.Controls.Add(Me.dataGridView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "myRadiusConf"
        Me.Size = New System.Drawing.Size(579, 447)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnPrtUpdate As System.Windows.Forms.Button
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRadiusTxtLogFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents pbRemoveClient As System.Windows.Forms.Button
    Private WithEvents pbAddClient As System.Windows.Forms.Button
    Private WithEvents txtSharedSecret As System.Windows.Forms.TextBox
    Private WithEvents txtClientIP As System.Windows.Forms.TextBox
    Private WithEvents dataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ckHideOTPText As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pbFilePath As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

End Class
