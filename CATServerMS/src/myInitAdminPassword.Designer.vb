<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myInitAdminPassword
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.Back_PB = New System.Windows.Forms.Button
        Me.SavePW_PB = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.NewPW_Txt = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.RetypeAdminPW_Txt = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Label2"
        '
        'Back_PB
        '
        Me.Back_PB.Location = New System.Drawing.Point(256, 239)
        Me.Back_PB.Name = "Back_PB"
        Me.Back_PB.Size = New System.Drawing.Size(49, 24)
        Me.Back_PB.TabIndex = 3
        Me.Back_PB.Text = "< Back"
        Me.Back_PB.UseVisualStyleBackColor = True
        '
        'SavePW_PB
        '
        Me.SavePW_PB.Location = New System.Drawing.Point(10, 172)
        Me.SavePW_PB.Name = "SavePW_PB"
        Me.SavePW_PB.Size = New System.Drawing.Size(237, 24)
        Me.SavePW_PB.TabIndex = 2
        Me.SavePW_PB.Text = "Save New Password && Finish"
        Me.SavePW_PB.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(295, 91)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Installation - Step 4"
        '
        'NewPW_Txt
        '
        Me.NewPW_Txt.Location = New System.Drawing.Point(10, 134)
        Me.NewPW_Txt.Name = "NewPW_Txt"
        Me.NewPW_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.NewPW_Txt.Size = New System.Drawing.Size(111, 20)
        Me.NewPW_Txt.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 118)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "New Admin Password"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(133, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Retype Password"
        '
        'RetypeAdminPW_Txt
        '
        Me.RetypeAdminPW_Txt.Location = New System.Drawing.Point(136, 134)
        Me.RetypeAdminPW_Txt.Name = "RetypeAdminPW_Txt"
        Me.RetypeAdminPW_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.RetypeAdminPW_Txt.Size = New System.Drawing.Size(111, 20)
        Me.RetypeAdminPW_Txt.TabIndex = 1
        '
        'myAdminPassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.RetypeAdminPW_Txt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NewPW_Txt)
        Me.Controls.Add(Me.Back_PB)
        Me.Controls.Add(Me.SavePW_PB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "myAdminPassword"
        Me.Size = New System.Drawing.Size(318, 280)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Back_PB As System.Windows.Forms.Button
    Friend WithEvents SavePW_PB As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents NewPW_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RetypeAdminPW_Txt As System.Windows.Forms.TextBox

End Class
