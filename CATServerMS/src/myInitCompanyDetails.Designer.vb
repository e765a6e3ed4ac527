<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myInitCompanyDetails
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
        Me.SaveDetails_PB = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.CompanyName_Txt = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.CompanyAdmin_Txt = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.CATKey_Txt = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaveDetails_PB
        '
        Me.SaveDetails_PB.Location = New System.Drawing.Point(19, 238)
        Me.SaveDetails_PB.Name = "SaveDetails_PB"
        Me.SaveDetails_PB.Size = New System.Drawing.Size(130, 24)
        Me.SaveDetails_PB.TabIndex = 12
        Me.SaveDetails_PB.Text = "Save && Continue"
        Me.SaveDetails_PB.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(412, 91)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Initiation - Step 1"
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
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Company Name"
        '
        'CompanyName_Txt
        '
        Me.CompanyName_Txt.Location = New System.Drawing.Point(151, 108)
        Me.CompanyName_Txt.Name = "CompanyName_Txt"
        Me.CompanyName_Txt.Size = New System.Drawing.Size(280, 20)
        Me.CompanyName_Txt.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 143)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Administrator"
        '
        'CompanyAdmin_Txt
        '
        Me.CompanyAdmin_Txt.Location = New System.Drawing.Point(151, 140)
        Me.CompanyAdmin_Txt.Name = "CompanyAdmin_Txt"
        Me.CompanyAdmin_Txt.Size = New System.Drawing.Size(280, 20)
        Me.CompanyAdmin_Txt.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "CAT Key"
        '
        'CATKey_Txt
        '
        Me.CATKey_Txt.Location = New System.Drawing.Point(151, 172)
        Me.CATKey_Txt.Name = "CATKey_Txt"
        Me.CATKey_Txt.Size = New System.Drawing.Size(280, 20)
        Me.CATKey_Txt.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.CATKey_Txt, "The CAT Company Key (License Key) you received with the CAT")
        '
        'myInitCompanyDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CATKey_Txt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CompanyAdmin_Txt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CompanyName_Txt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SaveDetails_PB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "myInitCompanyDetails"
        Me.Size = New System.Drawing.Size(510, 399)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveDetails_PB As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CompanyName_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CompanyAdmin_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CATKey_Txt As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
