Public Class frmWelcomeForm

    Private Sub WelcomeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load replaces the designer text, so change the wording here.
        TextBox1.Text = "Welcome to the CAT Management System. " & vbCrLf & vbCrLf & "Please follow the initialization instructions."
        TextBox2.Text = "WARNING: This computer program is protected by copyright law and international treaties. Unauthorized duplication or distribution of this program, or any portion of it, may result in severe civil or criminal penalties, and will be prosecuted to the maximum extent possible under the law."
        ' The closing year comes from the clock at load, so the range always ends at the current
        ' year.
        Label1.Text = "Contoso Systems Inc. All Rights Reserved  © 2002 - " & Now.Year
    End Sub

    Private Sub Continue_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Continue_PB.Click
        Me.Close()
    End Sub
End Class
