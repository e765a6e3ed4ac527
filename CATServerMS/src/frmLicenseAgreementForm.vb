''' <summary>
''' Shows the CAT License Agreement, opened from the About box.
''' </summary>
Public Class frmLicenseAgreementForm

    Private Sub frmLicenseAgreementForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The licensee line reads MySettings.CompanyName each time the form loads, so the text
        ' shows the current setting.
        Agreement_Txt.Text = "CAT Management System License Agreement" & vbCrLf & vbCrLf & _
            "Licensed to: " & MySettings.CompanyName & vbCrLf & vbCrLf & _
            "WARNING: This computer program is protected by copyright law and international treaties. Unauthorized duplication or distribution of this program, or any portion of it, may result in severe civil or criminal penalties, and will be prosecuted to the maximum extent possible under the law."
        ' Clears any highlighted selection so the agreement does not open with its text selected.
        Agreement_Txt.SelectionLength = 0
    End Sub

    Private Sub OK_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_PB.Click
        ' Closing records nothing about acceptance; the form only displays the text.
        Me.Close()
    End Sub
End Class
