''' <summary>
''' Collects an admin password into the shared clsGlobals.AdminPW4Approve, which the caller reads
''' after the dialog closes. Loading the form and pressing Cancel both reset it to an empty string.
''' OK stores the trimmed entry; if that entry is empty, OK asks for confirmation and keeps the form
''' open when the user picks Cancel.
''' </summary>
Public Class frmAdminPassword

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        clsGlobals.AdminPW4Approve = Me.txtAdminPW.Text.Trim
        If clsGlobals.AdminPW4Approve.Length = 0 Then
            Dim Answer As Object = MsgBox("Notice, you did not entyer a Password. Press OK if you wish to continue and exit the form ?", MsgBoxStyle.OkCancel, "Admin Password")
            If Answer = MsgBoxResult.Cancel Then Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        clsGlobals.AdminPW4Approve = ""
        Me.Close()
    End Sub

    Private Sub frmAdminPassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        clsGlobals.AdminPW4Approve = ""
    End Sub
End Class
