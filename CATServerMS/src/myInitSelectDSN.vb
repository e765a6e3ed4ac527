''' <summary>
''' Lets the user pick a system ODBC DSN and its database type, test it, and save it as the step of
''' a setup wizard driven by the main form's tree. Load fills the fields from the saved clsGlobals
''' values, reloads the DSN grid and disables Confirm. Clicking a grid row fills the DSN name and
''' guesses the type from the driver description. Test runs clsCheckDatabase and enables Confirm
''' only on a passing check. Confirm writes the choice to clsGlobals and MySettings and moves to the
''' next tree node, while Back moves to the previous one.
''' </summary>
Public Class myInitSelectDSN

    Private Sub DSNList_Lst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub ConfirmDSN_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfirmDSN_PB.Click
        ' A SelectedIndex of -1 means no type is chosen, which Load sets unless a saved type and
        ' DSN both exist.
        If DBType_PB.SelectedIndex < 0 Then
            MsgBox("Please set the DB Tye.", MsgBoxStyle.Exclamation, "DB Type missing")
            Exit Sub
        End If
        ' The combo index order (0 Access, 1 SQL Server, 2 MySQL) must match both the Select Case
        ' below and the description matching in dgvDsnList_CellClick.
        clsGlobals.DefDSN = DSNList_Lst.Text
        clsGlobals.DBType = DBType_PB.SelectedIndex
        Select Case DBType_PB.SelectedIndex
            Case 0 'Access
                clsGlobals.SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.dbAccess
            Case 1 'SQL Server
                clsGlobals.SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.dbSQLServer
            Case 2 'MySQL
                clsGlobals.SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.dbMySQL
        End Select
        clsGlobals.MySettings.DefDSN = clsGlobals.DefDSN
        clsGlobals.MySettings.DBType = clsGlobals.DBType
        ' Selecting the current node's next sibling in the main form's tree is what advances the
        ' wizard to the following step.
        frmMainForm.AppTree.SelectedNode = clsGlobals.CurrNode.NextNode
    End Sub

    Private Sub mySelectDSN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = "Please select the DSN (Data Set Name)" & vbCrLf & _
                    "that connects the Database to the CAT System." & vbCrLf & _
                    "The DSN has to be prevously defined. If you have not" & vbCrLf & _
                    "defined one yet - please define it now and then Refresh the" & vbCrLf & _
                    "list." & vbCrLf & vbCrLf & _
                    "To continue, please Test and Save your Selection"
        ' The fields are cleared first, so they are prefilled only when a type index of 0 or more
        ' and a non-empty DSN were saved before.
        DBType_PB.SelectedIndex = -1
        DSNList_Lst.Text = ""
        If clsGlobals.DBType >= 0 And clsGlobals.DefDSN.Length > 0 Then
            DSNList_Lst.Text = clsGlobals.DefDSN
            DBType_PB.SelectedIndex = clsGlobals.DBType
        End If
        RefreshDSNList()
        ' Confirm stays disabled even for a prefilled DSN, and only a passing test in
        ' TestDSN_PB_Click enables it.
        ConfirmDSN_PB.Enabled = False
    End Sub

   

    Private Sub OpenDefDSN_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenDefDSN_PB.Click
        Dim MyProcess As New Process()
        'Under Windows System directory - open the odbcad.exe file 
        MyProcess.StartInfo.FileName = "C:\WINDOWS\system32\odbcad32.exe"
        ' This opens the Windows ODBC Data Source Administrator at a fixed path so the user can
        ' define a DSN and then press Refresh.
        MyProcess.Start()

    End Sub

    Public Sub RefreshDSNList()
        Dim DsnList As New DataTable
        ' Only system DSNs are listed, and the grid is sorted ascending on its first column after
        ' each reload.
        DsnList = clsGlobals.GetDsnList(clsGlobals.DsnTypes.System)
        dgvDsnList.DataSource = DsnList
        dgvDsnList.Sort(dgvDsnList.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub RefreshLst_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshLst_PB.Click
        RefreshDSNList()
    End Sub

    Private Sub TestDSN_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestDSN_PB.Click
        Dim CheckDB As New clsCheckDatabase
        CheckDB.DSN = DSNList_Lst.Text
        ' Error code 11 asks the user what to do: Cancel leaves everything unchanged, Yes stores
        ' the DSN, resets the installation and closes the main form, and No saves the DSN and type
        ' to settings, marks setup complete and closes.
        If CheckDB.CheckDatabase = False Then
            Select Case CheckDB.ErrorCode
                Case 11 ' dbToInit
                    Select Case MsgBox("Selected Database seems to contain data. This may cause the system to malfunction. Please select Cancel to stop." & vbCrLf & _
                                        " Select YES to clear the Database and restart." & vbCrLf & _
                                        " Select NO to use the current Database (In cases of Version Upgrade)", MsgBoxStyle.YesNoCancel)
                        Case MsgBoxResult.Cancel
                            Exit Sub
                        Case MsgBoxResult.Yes
                            clsGlobals.DefDSN = DSNList_Lst.Text
                            clsGlobals.RestInstallation()
                            frmMainForm.Close()
                            Exit Sub
                        Case MsgBoxResult.No
                            clsGlobals.DefDSN = DSNList_Lst.Text
                            clsGlobals.DBType = DBType_PB.SelectedIndex
                            clsGlobals.MySettings.DefDSN = clsGlobals.DefDSN
                            clsGlobals.MySettings.DBType = clsGlobals.DBType
                            clsGlobals.MySettings.Password = "YES"
                            clsGlobals.MySettings.InstallationDate = Now()
                            MsgBox("The Setup is completed. The application will now close. Please start the CAT MS again, to Login.", MsgBoxStyle.Exclamation, "CAT Initiation")
                            frmMainForm.Close()
                            Exit Sub
                    End Select
                Case 12 ' DBVer problem
                    MsgBox("DSN test failed test with: " & CheckDB.ErrorMessage & ". This could be a Database Version missmatch. Try running the CAT Upgrade Utility or consult with your distributor.")
                    Exit Sub
                Case Else
                    MsgBox("DSN test failed test with: " & CheckDB.ErrorMessage)
                    Exit Sub
            End Select

        End If
        ' This is reached only when CheckDatabase returns True, because every failing case above
        ' exits first.
        ConfirmDSN_PB.Enabled = True
        MsgBox("DSN test was successful.")
    End Sub

    Private Sub Back_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Back_PB.Click
        ' EnsureVisible expands or scrolls the tree so that the previous node is shown before it
        ' is selected.
        clsGlobals.CurrNode.PrevNode.EnsureVisible()
        frmMainForm.AppTree.SelectedNode = clsGlobals.CurrNode.PrevNode
    End Sub

    Private Sub dgvDsnList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDsnList.CellClick
        Dim Desc As String
        ' A click on a column header gives a RowIndex of -1, and there is no data row to read.
        If e.RowIndex < 0 Then Exit Sub
        DSNList_Lst.Text = dgvDsnList.CurrentRow.Cells("DsnName").Value
        Desc = dgvDsnList.CurrentRow.Cells("DsnDescription").Value
        ' The checks run in order and a later match overwrites an earlier one, so a description
        ' holding both "SQL SERVER" and "MYSQL" ends at index 2. A description with no match
        ' leaves the type unchanged.
        If InStr(Desc.ToUpper, "ACCESS") <> 0 Then
            DBType_PB.SelectedIndex = 0
        End If
        If InStr(Desc.ToUpper, "SQL SERVER") <> 0 Then
            DBType_PB.SelectedIndex = 1
        End If
        If InStr(Desc.ToUpper, "MYSQL") <> 0 Then
            DBType_PB.SelectedIndex = 2
        End If
    End Sub
End Class
