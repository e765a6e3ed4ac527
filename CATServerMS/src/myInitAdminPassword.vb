''' <summary>
''' Handles the step of the installation sequence where the default root administrator gets a new
''' password. SavePW_PB_Click checks the trimmed entry against its retype, needs StartAdminSession
''' to succeed, and then calls SCV.SetPassword. A zero result marks the system initialized, keeps
''' the password in AdminPW, removes the InstProcess node from the main tree, selects ListUsers and
''' stamps the installation date. Next_PB_Click has no Handles clause; its code removes the same
''' node, selects AddUser, and saves DefDSN and DBType as settings. Back_PB_Click only explains that
''' a reset is needed.
''' </summary>
Public Class myInitAdminPassword

    Private Sub Next_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Send Ok to continue on the cycle of events

        SystemIsInitialized = True

        ' remove User/SysInit Process node
        frmMainForm.AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("InstProcess").Remove()
        ' This path lands on AddUser, while a successful password save lands on ListUsers.
        frmMainForm.AppTree.SelectedNode = frmMainForm.AppTree.Nodes("AppTree").Nodes("UsersMan").Nodes("AddUser")

        ' The settings go under application "CATWinMangSys", section "Load", so a later start can
        ' read them back.
        SaveSetting("CATWinMangSys", "Load", "DefDSN", DefDSN)
        SaveSetting("CATWinMangSys", "Load", "DBType", DBType)
    End Sub

    Private Sub Back_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Back_PB.Click
        MsgBox("After Initiating the CAT, in order to go back, you need to Reset the installation setting.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Go back")
    End Sub

    Private Sub myAdminPassword_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = "The default Administrator id is: " & "root." & ControlChars.NewLine &
      "To finish the CAT installation, you have to set a new" & ControlChars.NewLine &
      "Administrator password. "

    End Sub

    Private Sub SavePW_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePW_PB.Click
        Dim tmpErr As Integer
        ' Both sides are compared after trimming, so "abc " matches "abc", and a box holding only
        ' spaces is rejected.
        If Len(Trim(NewPW_Txt.Text)) = 0 Or Trim(NewPW_Txt.Text) <> Trim(RetypeAdminPW_Txt.Text) Then
            MsgBox("Please enter a valid new Password and check that it matches the retype.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Data Entry")
            Exit Sub
        End If

        If Not StartAdminSession() Then
            Exit Sub
        End If

        ' The trimmed text is sent, and any nonzero return is treated as failure.
        tmpErr = SCV.SetPassword(globaladms, AdminID, Trim(NewPW_Txt.Text))

        If tmpErr <> 0 Then
            MsgBox("Admin: " & AdminID & " password was not changed. There seem to be an old installation still active. You can Reset the Installation at the Application Tree.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Password Error")
        Else
            ' Send Ok to continue on the cycle of events
            MySettings.Password = "YES"
            ' The same trimmed value that was sent to SetPassword is kept.
            AdminPW = Trim(NewPW_Txt.Text)
            SystemIsInitialized = True
            ' remove User/SysInit Process node
            frmMainForm.AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("InstProcess").Remove()
            ' The node removal assumes InstProcess is still in the tree when this branch runs.
            frmMainForm.AppTree.SelectedNode = frmMainForm.AppTree.Nodes("AppTree").Nodes("UsersMan").Nodes("ListUsers")
            'Now - mark the CAT installation time
            MySettings.InstallationDate = Now
        End If
    End Sub


End Class
