<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myConfigureAdditionalPW
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ADPath_Txt = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pbSaveSettings = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPWSeparator = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pbTestADAuthentication = New System.Windows.Forms.Button()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rbUseNoAdditionalPW = New System.Windows.Forms.RadioButton()
        Me.rbUseADAuthentication = New System.Windows.Forms.RadioButton()
        Me.rbUseFixedPW = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ckUseAD4SMSOnly = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ADPath_Txt)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 147)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(532, 83)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "AD Settings"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(68, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(181, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "For example: LDAP://mydomain.com"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "AD Path:"
        '
        'ADPath_Txt
        '
        Me.ADPath_Txt.Location = New System.Drawing.Point(71, 42)
        Me.ADPath_Txt.Name = "ADPath_Txt"
        Me.ADPath_Txt.Size = New System.Drawing.Size(444, 20)
        Me.ADPath_Txt.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Choose a separator character:"
        '
        'pbSaveSettings
        '
        Me.pbSaveSettings.Location = New System.Drawing.Point(13, 245)
        Me.pbSaveSettings.Name = "pbSaveSettings"
        Me.pbSaveSettings.Size = New System.Drawing.Size(115, 23)
        Me.pbSaveSettings.TabIndex = 3
        Me.pbSaveSettings.Text = "Save settings"
        Me.pbSaveSettings.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(261, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Example:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(215, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "OTP. "
        '
        'txtPWSeparator
        '
        Me.txtPWSeparator.Location = New System.Drawing.Point(186, 83)
        Me.txtPWSeparator.Name = "txtPWSeparator"
        Me.txtPWSeparator.Size = New System.Drawing.Size(23, 20)
        Me.txtPWSeparator.TabIndex = 2
        Me.txtPWSeparator.Text = "/"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(163, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Password entry format: Password"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pbTestADAuthentication)
        Me.GroupBox2.Controls.Add(Me.txtPassword)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtUserID)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 285)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(532, 162)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Test AD Authentication"
        '
        'pbTestADAuthentication
        '
        Me.pbTestADAuthentication.Location = New System.Drawing.Point(15, 124)
        Me.pbTestADAuthentication.Name = "pbTestADAuthentication"
        Me.pbTestADAuthentication.Size = New System.Drawing.Size(173, 23)
        Me.pbTestADAuthentication.TabIndex = 6
        Me.pbTestADAuthentication.Text = "Test AD Authentication"
        Me.pbTestADAuthentication.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(88, 87)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(100, 20)
        Me.txtPassword.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Password:"
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(88, 59)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(100, 20)
        Me.txtUserID.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "User ID:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(278, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Test your setting. Enter an AD User and its AD Password."
        '
        'rbUseNoAdditionalPW
        '
        Me.rbUseNoAdditionalPW.AutoSize = True
        Me.rbUseNoAdditionalPW.Checked = True
        Me.rbUseNoAdditionalPW.Location = New System.Drawing.Point(15, 19)
        Me.rbUseNoAdditionalPW.Name = "rbUseNoAdditionalPW"
        Me.rbUseNoAdditionalPW.Size = New System.Drawing.Size(137, 17)
        Me.rbUseNoAdditionalPW.TabIndex = 10
        Me.rbUseNoAdditionalPW.TabStop = True
        Me.rbUseNoAdditionalPW.Text = "No Additional Password"
        Me.rbUseNoAdditionalPW.UseVisualStyleBackColor = True
        '
        'rbUseADAuthentication
        '
        Me.rbUseADAuthentication.AutoSize = True
        Me.rbUseADAuthentication.Location = New System.Drawing.Point(183, 19)
        Me.rbUseADAuthentication.Name = "rbUseADAuthentication"
        Me.rbUseADAuthentication.Size = New System.Drawing.Size(133, 17)
        Me.rbUseADAuthentication.TabIndex = 11
        Me.rbUseADAuthentication.Text = "Use AD Authentication"
        Me.rbUseADAuthentication.UseVisualStyleBackColor = True
        '
        'rbUseFixedPW
        '
        Me.rbUseFixedPW.AutoSize = True
        Me.rbUseFixedPW.Location = New System.Drawing.Point(343, 19)
        Me.rbUseFixedPW.Name = "rbUseFixedPW"
        Me.rbUseFixedPW.Size = New System.Drawing.Size(121, 17)
        Me.rbUseFixedPW.TabIndex = 12
        Me.rbUseFixedPW.Text = "Use Fixed Password"
        Me.rbUseFixedPW.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ckUseAD4SMSOnly)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.rbUseFixedPW)
        Me.GroupBox3.Controls.Add(Me.rbUseADAuthentication)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.rbUseNoAdditionalPW)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtPWSeparator)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 20)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(531, 113)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Additional Password"
        '
        'ckUseAD4SMSOnly
        '
        Me.ckUseAD4SMSOnly.AutoSize = True
        Me.ckUseAD4SMSOnly.Location = New System.Drawing.Point(203, 43)
        Me.ckUseAD4SMSOnly.Name = "ckUseAD4SMSOnly"
        Me.ckUseAD4SMSOnly.Size = New System.Drawing.Size(314, 17)
        Me.ckUseAD4SMSOnly.TabIndex = 13
        Me.ckUseAD4SMSOnly.Text = "Use AD Authentication for SMS Identities (OTP SEND) Only. "
        Me.ckUseAD4SMSOnly.UseVisualStyleBackColor = True
        '
        'myConfigureAdditionalPW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.pbSaveSettings)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "myConfigureAdditionalPW"
        Me.Size = New System.Drawing.Size(563, 471)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ADPath_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPWSeparator As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pbSaveSettings As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pbTestADAuthentication As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rbUseFixedPW As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseADAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseNoAdditionalPW As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ckUseAD4SMSOnly As System.Windows.Forms.CheckBox

End Class
