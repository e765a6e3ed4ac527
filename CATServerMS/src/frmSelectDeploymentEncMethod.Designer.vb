<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectDeploymentEncMethod
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectDeploymentEncMethod))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtVerificationText = New System.Windows.Forms.TextBox
        Me.txtEncryptionKey = New System.Windows.Forms.TextBox
        Me.rdbSameKey = New System.Windows.Forms.RadioButton
        Me.rdbNoEncryption = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.pbContinue = New System.Windows.Forms.Button
        Me.pbCancel = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtMessageFilePath = New System.Windows.Forms.TextBox
        Me.pbFilePath = New System.Windows.Forms.Button
        Me.pbClearField = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtVerificationText)
        Me.GroupBox1.Controls.Add(Me.txtEncryptionKey)
        Me.GroupBox1.Controls.Add(Me.rdbSameKey)
        Me.GroupBox1.Controls.Add(Me.rdbNoEncryption)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(355, 178)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Secet Data Encryption Method"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(290, 26)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Verification Text will be used only when it was not set before" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at the CAT Token. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Verification Text:"
        '
        'txtVerificationText
        '
        Me.txtVerificationText.Location = New System.Drawing.Point(148, 95)
        Me.txtVerificationText.Name = "txtVerificationText"
        Me.txtVerificationText.ReadOnly = True
        Me.txtVerificationText.Size = New System.Drawing.Size(180, 20)
        Me.txtVerificationText.TabIndex = 5
        '
        'txtEncryptionKey
        '
        Me.txtEncryptionKey.Location = New System.Drawing.Point(229, 66)
        Me.txtEncryptionKey.Name = "txtEncryptionKey"
        Me.txtEncryptionKey.Size = New System.Drawing.Size(99, 20)
        Me.txtEncryptionKey.TabIndex = 4
        '
        'rdbSameKey
        '
        Me.rdbSameKey.AutoSize = True
        Me.rdbSameKey.Location = New System.Drawing.Point(6, 67)
        Me.rdbSameKey.Name = "rdbSameKey"
        Me.rdbSameKey.Size = New System.Drawing.Size(217, 17)
        Me.rdbSameKey.TabIndex = 1
        Me.rdbSameKey.Text = "Same Password to all selected Identities:"
        Me.rdbSameKey.UseVisualStyleBackColor = True
        '
        'rdbNoEncryption
        '
        Me.rdbNoEncryption.AutoSize = True
        Me.rdbNoEncryption.Checked = True
        Me.rdbNoEncryption.Location = New System.Drawing.Point(6, 33)
        Me.rdbNoEncryption.Name = "rdbNoEncryption"
        Me.rdbNoEncryption.Size = New System.Drawing.Size(194, 17)
        Me.rdbNoEncryption.TabIndex = 0
        Me.rdbNoEncryption.TabStop = True
        Me.rdbNoEncryption.Text = "No Encryption (NOT recommended)"
        Me.rdbNoEncryption.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Please select one of the following:"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'pbContinue
        '
        Me.pbContinue.Location = New System.Drawing.Point(12, 319)
        Me.pbContinue.Name = "pbContinue"
        Me.pbContinue.Size = New System.Drawing.Size(117, 23)
        Me.pbContinue.TabIndex = 2
        Me.pbContinue.Text = "Continue"
        Me.pbContinue.UseVisualStyleBackColor = True
        '
        'pbCancel
        '
        Me.pbCancel.Location = New System.Drawing.Point(160, 319)
        Me.pbCancel.Name = "pbCancel"
        Me.pbCancel.Size = New System.Drawing.Size(117, 23)
        Me.pbCancel.TabIndex = 3
        Me.pbCancel.Text = "Cancel Deployment"
        Me.pbCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pbClearField)
        Me.GroupBox2.Controls.Add(Me.pbFilePath)
        Me.GroupBox2.Controls.Add(Me.txtMessageFilePath)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 232)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(355, 81)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Message content"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(312, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Select the Message text file. If left blank, the default will be used:"
        '
        'txtMessageFilePath
        '
        Me.txtMessageFilePath.Location = New System.Drawing.Point(9, 42)
        Me.txtMessageFilePath.Name = "txtMessageFilePath"
        Me.txtMessageFilePath.Size = New System.Drawing.Size(256, 20)
        Me.txtMessageFilePath.TabIndex = 1
        '
        'pbFilePath
        '
        Me.pbFilePath.Location = New System.Drawing.Point(281, 40)
        Me.pbFilePath.Name = "pbFilePath"
        Me.pbFilePath.Size = New System.Drawing.Size(31, 23)
        Me.pbFilePath.TabIndex = 2
        Me.pbFilePath.Text = "..."
        Me.ToolTip1.SetToolTip(Me.pbFilePath, "Locate the Nessage Text file")
        Me.pbFilePath.UseVisualStyleBackColor = True
        '
        'pbClearField
        '
        Me.pbClearField.Image = CType(resources.GetObject("pbClearField.Image"), System.Drawing.Image)
        Me.pbClearField.Location = New System.Drawing.Point(318, 40)
        Me.pbClearField.Name = "pbClearField"
        Me.pbClearField.Size = New System.Drawing.Size(31, 23)
        Me.pbClearField.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.pbClearField, "Clear the content of the File Location field")
        Me.pbClearField.UseVisualStyleBackColor = True
        '
        'frmSelectDeploymentEncMethod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 357)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.pbCancel)
        Me.Controls.Add(Me.pbContinue)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectDeploymentEncMethod"
        Me.Text = "Select the Encryption Method"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbSameKey As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNoEncryption As System.Windows.Forms.RadioButton
    Friend WithEvents txtVerificationText As System.Windows.Forms.TextBox
    Friend WithEvents txtEncryptionKey As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pbContinue As System.Windows.Forms.Button
    Friend WithEvents pbCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pbClearField As System.Windows.Forms.Button
    Friend WithEvents pbFilePath As System.Windows.Forms.Button
    Friend WithEvents txtMessageFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
