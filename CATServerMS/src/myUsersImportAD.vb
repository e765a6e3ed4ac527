' Runs a Windows form that imports directory users into the local Users table over LDAP, and
' manages the tree-based group and OU filters that limit which users are read. On load, the form
' finds the default naming context, reads the license limit and the current user count, and
' restores the saved filters. Show and Import read users through clsADGlobals.GetUsers, after
' SetADAttributes copies the form's options into shared clsADGlobals fields. Each import stamps
' every added user with a minutes-since-install number, so later disable and delete passes can
' find rows that this run did not touch. The tree is loaded on a worker thread, and the check
' handlers rebuild the GroupsFilter and OUFilter strings that the user queries use.
Imports System.DirectoryServices
Public Class myUsersImportAD
    ''' <summary>
    ''' GroupsFilter and OUFilter are the active filters handed to GetUsers. They are set from
    ''' settings by setFilters, rebuilt by CheckChildren as tree nodes are checked, and cleared by
    ''' ResetAdTree.
    ''' </summary>
    Dim GroupsFilter As String = "", OUFilter As String = ""
    ''' <summary>
    ''' dontCheck stops AfterCheck from running while the handler itself unchecks a looped node.
    ''' dontMessage lets ResetAdTree toggle a looped root without the warning.
    ''' </summary>
    Dim dontCheck As Boolean = False
    Dim dontMessage As Boolean = False
    ''' <summary>
    ''' FilterFound counts the tree matches found by the latest RecurseNodes pass.
    ''' </summary>
    Dim FilterFound As Integer = 0
    ''' <summary>
    ''' CheckFoundNodes decides whether RecurseNodes checks matching nodes (restoring a saved
    ''' selection) or only highlights them (a user search).
    ''' </summary>
    Dim CheckFoundNodes As Boolean = True
    ''' <summary>
    ''' Stays True from LoadADTree until LoadCompleted. While it is set, AfterCheck ignores check
    ''' changes, so nodes checked while a saved selection is restored do not rewrite the filters.
    ''' </summary>
    Dim TreeIsLoading As Boolean = False
    ''' <summary>
    ''' LocateNodes is a semicolon-separated list of node names that IsInSelection matches against.
    ''' </summary>
    Dim LocateNodes As String = ""
    ''' <summary>
    ''' Snapshot of the credential choices, taken on the UI thread for loadTree to read on the
    ''' worker thread.
    ''' </summary>
    Dim treeUseOtherID As Boolean = False
    Dim treePath As String = "", treeUserID As String = "", treePassword As String = ""


    Private Sub myUsersImportAD_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Import_PB.Enabled = False
        Show_PB.Enabled = False
        ADUserID_Txt.Enabled = False
        Label11.Enabled = False
        ADPassword_Txt.Enabled = False
        clsADGlobals.ADUserAnotherID = False
        Retype_Txt.Enabled = False
        Label14.Enabled = False
        pbExpandTree.Enabled = False
        pbLocateSelection.Enabled = False
        txtLocate.Enabled = False
        ckUseADSyncFilter.Text = "Use last filter selection"
        ckUseADSyncFilter1.Text = "Use last filter selection"

        ' When AD sync is enabled, both filter checkboxes refer to the sync filter instead of the
        ' last manual filter, and setFilters reads the matching settings.
        If clsGlobals.MySettings.ADSyncEnabled Then
            ckUseADSyncFilter.Text = "Use AD Sync filter"
            ckUseADSyncFilter1.Text = "Use AD Sync filter"
            CheckFoundNodes = True
        End If
        clsADGlobals.ADUserID = ""
        clsADGlobals.ADPassword = ""
        ADPath_Txt.Text = "LDAP://"
        Try
            Dim myEntry As New DirectoryEntry("LDAP://RootDSE")

            Dim schemaClass As Object = myEntry.SchemaClassName
            ADPath_Txt.Text = "LDAP://" & myEntry.Properties("defaultNamingContext").Value
        Catch ex As Exception
            MsgBox("Active Directory default path was not found. You'll need to enter the AD Path.", MsgBoxStyle.Information, "AD Path not found")
            clsGlobals.AddToLog("Active Directory default path was not identified on entry.", "DEBUG")

        End Try
        Application.DoEvents()

        'Get the Number of users from the license and populate.
        'Is CAT Key valid for licensed number of users.
        Dim myCheck As New clsCATKey
        myCheck.CATKey = clsGlobals.MySettings.CompanyCATKey
        myCheck.Validate()
        ' Limits under 9 are shown as they are. Larger limits are rounded down to a multiple of
        ' ten, so 57 shows as 50 and 125 as 120.
        If myCheck.MaxUsers < 9 Then
            MaxUsers_Txt.Text = myCheck.MaxUsers
        Else
            MaxUsers_Txt.Text = Int(myCheck.MaxUsers / 10) * 10
        End If
        ' Must run before CanAdd is computed, because it fills NumOfRegUsers_Txt. If the query
        ' fails, the count stays 0 and CanAdd equals the whole limit.
        getStatistics()

        'Fill in the allowed to add users.
        CanAdd_Txt.Text = Val(MaxUsers_Txt.Text) - Val(NumOfRegUsers_Txt.Text)
        GroupsFilter = ""
        OUFilter = ""
        ' Filters are cleared first, then setFilters reloads them from settings only if the filter
        ' checkbox is already checked.
        setFilters()

        ' Index 1 is treated throughout as exempt from the license-room checks, and any index
        ' above 0 enables the missing-identity options.
        ImportType_PD.SelectedIndex = 2
        ' Saved schedule settings override the defaults above, including the import type, so the
        ' license warning below uses the restored type.
        If clsGlobals.MySettings.ADSyncEnabled Then GetADScheduleSettings()
        Me.Cursor = Cursors.Default

        If Val(CanAdd_Txt.Text) <= 0 And ImportType_PD.SelectedIndex <> 1 Then
            MsgBox("You may not ne able to add users as your Licensed number of Identities have been used in full." & vbNewLine & vbNewLine & "To add Identities you need to upgrade your License key. Please contact IxvoLor or your local distributors.", MsgBoxStyle.Exclamation, "License is full")
        End If


    End Sub

    Private Sub Show_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Show_PB.Click
        If ADPath_Txt.Text.Length = 0 Then
            MsgBox("Please enter a valid AD Path. For example: LDAP://mydomeinname", MsgBoxStyle.Exclamation, "AD Path invalid")
            Exit Sub
        End If
        If InStr(Trim(ADPath_Txt.Text), "LDAP://") <> 1 Then
            MsgBox("Please enter a valid AD Path. For example: LDAP://mydomeinname", MsgBoxStyle.Exclamation, "AD Path invalid")
            Exit Sub
        End If
        If Not IsNumeric(ShowRows_Txt.Text) Then
            MsgBox("Please enter a valid Show Number Of Rows", MsgBoxStyle.Exclamation, "Invalid Rows Number")
            Exit Sub
        End If
        ' Credentials are required only when the other-user option has set ADUserAnotherID, and
        ' the password must equal its retype.
        If clsADGlobals.ADUserAnotherID And ADUserID_Txt.Text.Length = 0 Then
            MsgBox("Please enter a valid AD User ID.")
            Exit Sub
        End If
        If clsADGlobals.ADUserAnotherID And ADPassword_Txt.Text.Length = 0 Then
            MsgBox("Please enter a valid Password for the AD User ID.")
            Exit Sub
        End If
        If clsADGlobals.ADUserAnotherID And ADPassword_Txt.Text <> Retype_Txt.Text Then
            MsgBox("Password does not match Retype.")
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor

        ImportLog_Lst.Items.Clear()
        ' Pushes the current UI options into the shared clsADGlobals fields before GetUsers reads
        ' them.
        SetADAttributes()

        Dim ADPath As String = Trim(ADPath_Txt.Text)
        Dim RowsNum As Integer = Val(ShowRows_Txt.Text)
        ADUsersView.DataSource = clsADGlobals.GetUsers(RowsNum, ADPath, GroupsFilter, OUFilter)
        ADUsersView.Refresh()
        ADIdsNum_Txt.Text = ADUsersView.Rows.Count

        ' Turns the count red when more users were found than the license allows, for example 12
        ' found with 8 left, unless import type 1 is selected.
        If Val(ADIdsNum_Txt.Text) > Val(CanAdd_Txt.Text) And ImportType_PD.SelectedIndex <> 1 Then
            ADIdsNum_Txt.BackColor = Color.Red
        Else
            ADIdsNum_Txt.BackColor = Color.LightGray
        End If

        NumOfSelectedIds_Txt.Text = 0

        If ImportType_PD.SelectedIndex <> 1 Then
            ' Import is allowed only if every listed user fits in the remaining room. With import
            ' type 1 it is always allowed.
            If ADUsersView.Rows.Count > 0 And Val(CanAdd_Txt.Text) >= Val(ADIdsNum_Txt.Text) Then
                Import_PB.Enabled = True
            Else
                Import_PB.Enabled = False
            End If
        Else
            Import_PB.Enabled = True
        End If
        ' Clears the grid's automatic first-row selection, so Import treats the list as "import
        ' all" unless the user picks rows.
        If ADUsersView.Rows.Count > 0 Then ADUsersView.Rows(0).Selected = False
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub Import_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Import_PB.Click
        If ADPath_Txt.Text.Length = 0 Then
            MsgBox("Please enter a valid AD Path. For example: LDAP://mydomeinname", MsgBoxStyle.Exclamation, "AD Path invalid")
            Exit Sub
        End If
        If InStr(Trim(ADPath_Txt.Text), "LDAP://") <> 1 Then
            MsgBox("Please enter a valid AD Path. For example: LDAP://mydomeinname", MsgBoxStyle.Exclamation, "AD Path invalid")
            Exit Sub
        End If
        If clsADGlobals.ADUserAnotherID And ADUserID_Txt.Text.Length = 0 Then
            MsgBox("Please enter a valid AD User ID.")
            Exit Sub
        End If
        If clsADGlobals.ADUserAnotherID And ADPassword_Txt.Text.Length = 0 Then
            MsgBox("Please enter a valid Password for the AD User ID.")
            Exit Sub
        End If
        If clsADGlobals.ADUserAnotherID And ADPassword_Txt.Text <> Retype_Txt.Text Then
            MsgBox("Password does not match Retype.")
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor

        ' Switches to the log tab so the import messages are visible while they are added.
        TabControl1.SelectTab(2)
        ImportLog_Lst.Items.Clear()
        SetADAttributes()
        ImportLog_Lst.Items.Add(Now & " Started importing from Active Directory.")
        clsGlobals.AddToLog(Now & " Started importing from Active Directory.", "DEBUG")

        Dim TheseUsers As New DataTable
        Dim ADPath As String = Trim(ADPath_Txt.Text)
        'check for selected identities to import.

        If ADUsersView.SelectedRows.Count > 0 Then
            If clsADGlobals.ADExtendedLog Then
                clsADGlobals.ADExtendedLogBox.Items.Add(Now & " Will only import selected identities.")
                clsGlobals.AddToLog(Now & " Will only import selected identities.", "DEBUG")
            End If
            TheseUsers.Columns.Add("UserID")
            TheseUsers.Columns.Add("GivenName")
            TheseUsers.Columns.Add("DisplayName")
            TheseUsers.Columns.Add("Email")
            TheseUsers.Columns.Add("Mobile")
            TheseUsers.Columns.Add("Enabled")
            TheseUsers.Columns.Add("Locked")
            TheseUsers.Columns.Add("Path")
            TheseUsers.Columns.Add("ModifiedDate")
            TheseUsers.Columns.Add("OrganizationalUnit")
            TheseUsers.Columns.Add("CreatedDate")
            TheseUsers.Columns.Add("primaryGroupID")
            TheseUsers.Columns.Add("UserAuthLevel")
            Dim NewRow As DataRow
            For ItemsNum As Integer = 0 To ADUsersView.SelectedRows.Count - 1 Step 1
                NewRow = TheseUsers.NewRow
                ' Cells are copied by position, so the grid's column order must match the 13
                ' columns added above, and the grid must not have more columns than that.
                For I = 0 To ADUsersView.ColumnCount - 1 Step 1
                    NewRow(I) = ADUsersView.SelectedRows(ItemsNum).Cells(I).Value
                Next
                TheseUsers.Rows.Add(NewRow)
            Next
        Else
            ' With no selection, the whole filtered user set is read again from the directory
            ' rather than taken from the grid.
            TheseUsers = clsADGlobals.GetUsers(0, Trim(ADPath_Txt.Text), GroupsFilter, OUFilter)
        End If

        PBar.Visible = True
        ' Minimum 1 and Maximum Count+1 keep i+1 in range. An empty table gives Maximum 1, and the
        ' loop does not run.
        PBar.Minimum = 1
        PBar.Maximum = TheseUsers.Rows.Count + 1
        Dim UsersAdded As Integer = 0
        Dim ImportTime As Date = Now
        Dim StartDate As Date
        ' The base date falls back to a fixed date when the installation date setting does not
        ' parse.
        If IsDate(clsGlobals.MySettings.InstallationDate) Then
            StartDate = clsGlobals.MySettings.InstallationDate
        Else
            StartDate = DateValue("01/01/2007")
        End If

        ' Minutes since the base date become the batch stamp ADUpdUID shared by every user written
        ' in this run. The disable and delete passes treat any row with a different stamp as
        ' missing from this import.
        Dim StartMinutes As Long = DateDiff(DateInterval.Minute, StartDate, Now())
        Dim Usr As clsUser
        For i = 0 To TheseUsers.Rows.Count - 1 Step 1
            If i < PBar.Maximum Then PBar.Value = i + 1
            Usr = New clsUser
            Usr.ADUpdUID = StartMinutes
            Usr.ThisIsADUpdate = True
            Usr.ADUpdateDate = ImportTime
            ' Appending "" turns null cells into empty strings. FullName falls back from
            ' DisplayName to GivenName to the login name.
            Usr.LoginName = TheseUsers.Rows(i).Item("UserID") & ""
            Usr.FullName = TheseUsers.Rows(i).Item("UserID") & ""
            Dim tempName As String = TheseUsers.Rows(i).Item("DisplayName") & ""
            If tempName.Length > 0 Then
                Usr.FullName = tempName & ""
            Else
                tempName = TheseUsers.Rows(i).Item("GivenName") & ""
                If tempName.Length > 0 Then Usr.FullName = tempName & ""
            End If
            Usr.Enabled = TheseUsers.Rows(i).Item("Enabled") & ""
            Usr.Email = TheseUsers.Rows(i).Item("Email") & ""
            Usr.CellularNo = TheseUsers.Rows(i).Item("Mobile") & ""
            Usr.OrgUnit = TheseUsers.Rows(i).Item("OrganizationalUnit") & ""
            Usr.ADGroup = TheseUsers.Rows(i).Item("primaryGroupID") & ""
            Usr.Comment = "Imported from Active Directory"
            ' Defaults to OTP with no admin rights. A numeric UserAuthLevel column overrides this,
            ' and any level below 2 (for example 1) also makes the user an administrator.
            Usr.UserAuthLevel = eUserAuthLevel.levelOTP
            Usr.Administrator = False

            If IsNumeric(TheseUsers.Rows(i).Item("UserAuthLevel")) Then
                Usr.UserAuthLevel = TheseUsers.Rows(i).Item("UserAuthLevel")
                If Usr.UserAuthLevel < 2 Then
                    Usr.Administrator = True
                End If
            End If
            ' Failures are logged with the user's error text and any SQL text, and the loop goes
            ' on. Only successful adds count toward UsersAdded.
            If Usr.addUser <> ErrorCodes.ErrorsEnum.NO_Error Then
                ImportLog_Lst.Items.Add("UserID:" & Usr.LoginName & " problem adding user: " + Usr.ErrorMessage)
                If Usr.SQLErrorMessage <> "" Then ImportLog_Lst.Items.Add("SQL used: " & Usr.SQLErrorMessage)
            Else
                UsersAdded += 1
                If clsADGlobals.ADExtendedLog Then
                    clsADGlobals.ADExtendedLogBox.Items.Add(Now & " Added users: " & Usr.LoginName)
                    clsGlobals.AddToLog(Now & " Added users: " & Usr.LoginName, "DEBUG")
                End If
            End If
        Next
        PBar.Visible = False
        ImportLog_Lst.Items.Add(">> " & UsersAdded & " users where added/updated.")
        clsGlobals.AddToLog(">> " & UsersAdded & " users where added/updated.", "DEBUG")

        'check for disbale or delete missing identities.

        If clsADGlobals.ADImportType > 0 And DisableMissing_Chk.Checked = True And Not RemoveMissingIDs_Chk.Checked Then
            ImportLog_Lst.Items.Add(Now & " Checking for missing Identities to disbale.")
            clsGlobals.AddToLog(Now & " Checking for missing Identities to disbale.", "DEBUG")
            ' Passing the same StartMinutes stamp makes every row not written in this run a
            ' target, including users left out of a partial, selected-rows import.
            DisableADMissingIDs(StartMinutes)
        End If

        If clsADGlobals.ADImportType > 0 And RemoveMissingIDs_Chk.Checked Then
            ImportLog_Lst.Items.Add(Now & " Checking for Identities to Delete.")
            clsGlobals.AddToLog(Now & " Checking for missing Identities to Delete.", "DEBUG")
            DeleteADMissingIDs(StartMinutes)
        End If
        ImportLog_Lst.Items.Add(Now & " Finished Import.")
        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Disables, in one UPDATE, every user except 'root' whose ADUpdUID differs from the given
    ''' batch stamp, then logs the affected row count.
    ''' </summary>
    Private Sub DisableADMissingIDs(ByVal ADUpdUID As Long)
        Dim strConnString As String = "DSN=" & clsGlobals.DefDSN
        Dim con As New Odbc.OdbcConnection(strConnString)
        Try
            Dim com As New Odbc.OdbcCommand
            com.Connection = con
            con.Open()


            Dim RowsOK As Long
            Dim strSQL As String = ""
            ' Only the Boolean literal differs by database type. Any other type leaves strSQL
            ' empty.
            Select Case clsGlobals.MySettings.DBType
                Case ConnectionTypes.SQLServer
                    strSQL = "UPDATE Users SET Enabled = False WHERE LoginName <> 'root' AND  ADUpdUID <> " & ADUpdUID
                Case ConnectionTypes.MsAccess
                    strSQL = "UPDATE Users SET Enabled = 0 WHERE LoginName <> 'root' AND  ADUpdUID <> " & ADUpdUID
                Case ConnectionTypes.MySQL
                    strSQL = "UPDATE Users SET Enabled = False WHERE LoginName <> 'root' AND  ADUpdUID <> " & ADUpdUID
            End Select
            com.CommandText = strSQL
            RowsOK = com.ExecuteNonQuery
            com.Connection.Close()
            con.Close()
            ImportLog_Lst.Items.Add(">> " & RowsOK & " Identities were disabled.")

        Catch ex As Exception
            MsgBox("Problem disbaling AD missing IDs. Error: " & ex.Message, MsgBoxStyle.Exclamation, "Statistics Error")
            clsGlobals.AddToLog("Problem disbaling AD missing IDs. Error: " & ex.Message, "DEBUG")
        Finally
            con.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Counts all rows in the users table into NumOfRegUsers_Txt, which the license-room
    ''' calculation in Load depends on.
    ''' </summary>
    Private Sub getStatistics()

        Dim strConnString As String = "DSN=" & clsGlobals.DefDSN
        Dim con As New Odbc.OdbcConnection(strConnString)
        Dim dr As Odbc.OdbcDataReader = Nothing
        clsGlobals.AddToLog("Get Statistics in myCurrentSetUp. ", "DEBUG")
        Try
            Dim com As New Odbc.OdbcCommand
            com.Connection = con
            con.Open()
            ' The count is reset to 0 first, so a failed query leaves 0 rather than a stale value.
            NumOfRegUsers_Txt.Text = 0
            com.CommandText = "select count(1) as UsersNum from users"
            dr = com.ExecuteReader
            Do While dr.Read()
                NumOfRegUsers_Txt.Text = dr.GetValue(0).ToString
            Loop
            dr.Close()
            com.Connection.Close()
            con.Close()
            clsGlobals.AddToLog("Finished retrieving Statistics successfuly", "DEBUG")

        Catch ex As Exception
            MsgBox("Problem retrieving Statistics. Error: " & ex.Message, MsgBoxStyle.Exclamation, "Statistics Error")
            clsGlobals.AddToLog("Problem retrieving Statistics. Error: " & ex.Message, "DEBUG")
        Finally
            If dr IsNot Nothing Then dr.Close()
            con.Close()
        End Try
    End Sub


    ''' <summary>
    ''' With rows selected, only the selected count is checked against the remaining room. With no
    ''' selection, the colour again compares the full listed count, as in Show_PB_Click.
    ''' </summary>
    Private Sub ADUsersView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ADUsersView.SelectionChanged
        NumOfSelectedIds_Txt.Text = ADUsersView.SelectedRows.Count

        If ImportType_PD.SelectedIndex <> 1 Then
            If ADUsersView.SelectedRows.Count > 0 Then
                If Val(CanAdd_Txt.Text) >= ADUsersView.SelectedRows.Count Then
                    Import_PB.Enabled = True
                    ADIdsNum_Txt.BackColor = Color.LightGray
                Else
                    Import_PB.Enabled = False
                    ADIdsNum_Txt.BackColor = Color.Red
                End If
            Else
                If Val(ADIdsNum_Txt.Text) > Val(CanAdd_Txt.Text) Then
                    ADIdsNum_Txt.BackColor = Color.Red
                Else
                    ADIdsNum_Txt.BackColor = Color.LightGray
                End If
            End If

        End If
    End Sub


    Private Sub ADPath_Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ADPath_Txt.TextChanged
        If ADPath_Txt.Text.Length > 0 Then
            Show_PB.Enabled = True
        Else
            Show_PB.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Turning the other-user option off also clears the shared credentials, so later directory
    ''' calls do not reuse them.
    ''' </summary>
    Private Sub UseOtherID_RB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseOtherID_RB.CheckedChanged
        If UseOtherID_RB.Checked Then
            ADUserID_Txt.Enabled = True
            Label11.Enabled = True
            ADPassword_Txt.Enabled = True
            clsADGlobals.ADUserAnotherID = True
            Retype_Txt.Enabled = True
            Label14.Enabled = True
        Else
            ADUserID_Txt.Enabled = False
            Label11.Enabled = False
            ADPassword_Txt.Enabled = False
            clsADGlobals.ADUserAnotherID = False
            clsADGlobals.ADUserID = ""
            clsADGlobals.ADPassword = ""
            Retype_Txt.Enabled = False
            Label14.Enabled = False
        End If
    End Sub

    Private Sub UseCurrent_RB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseCurrent_RB.CheckedChanged
        If UseCurrent_RB.Checked Then
            ADUserID_Txt.Enabled = False
            Label11.Enabled = False
            ADPassword_Txt.Enabled = False
            clsADGlobals.ADUserAnotherID = False
            clsADGlobals.ADUserID = ""
            clsADGlobals.ADPassword = ""
            Retype_Txt.Enabled = False
            Label14.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the selected import type into clsADGlobals.ADImportType, which gates the
    ''' missing-identity passes after an import.
    ''' </summary>
    Private Sub ImportType_PD_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportType_PD.SelectedIndexChanged
        If ImportType_PD.SelectedIndex > 0 Then
            DisableMissing_Chk.Enabled = True
            RemoveMissingIDs_Chk.Enabled = True
        Else
            DisableMissing_Chk.Enabled = False
            RemoveMissingIDs_Chk.Enabled = True
        End If
        clsADGlobals.ADImportType = ImportType_PD.SelectedIndex
    End Sub

    ''' <summary>
    ''' Copies every import option and the log list into clsADGlobals. GetUsers and the extended log
    ''' read them from there, so this must run before each directory query.
    ''' </summary>
    Private Sub SetADAttributes()
        clsADGlobals.ADUserID = ADUserID_Txt.Text
        clsADGlobals.ADPassword = ADPassword_Txt.Text
        clsADGlobals.ADEnabledOnly = EnabledOnly_Chk.Checked
        clsADGlobals.ADUnlockedOnly = UnLockedOnly_Chk.Checked
        clsADGlobals.ADImportType = ImportType_PD.SelectedIndex
        clsADGlobals.ADImportFromDateflag = ImportFromDateFlag_Chk.Checked
        clsADGlobals.ADImportFromDate = ImportFromDate_dt.Value
        clsADGlobals.ADExtendedLog = ExtendedLog_Chk.Checked
        clsADGlobals.ADExtendedLogBox = ImportLog_Lst
    End Sub

    ''' <summary>
    ''' Fits the tab control, log list and grid to the form, then lays out the tree tab.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        TabControl1.Size = New Size(Me.Size.Width - 30, Me.Size.Height - 20)
        ImportLog_Lst.Size = New Size(TabControl1.Width - 20, TabControl1.Size.Height - 50)
        ADUsersView.Size = New Size(TabControl1.Width - 20, TabControl1.Size.Height - Label6.Top - 60)
        ResizeADTree()
    End Sub

    ''' <summary>
    ''' Sizes the tree so that the status label, progress bar, manual-update checkbox and, when
    ''' shown, the two filter script boxes stack below it with 10-pixel gaps.
    ''' </summary>
    Public Sub ResizeADTree()
        Dim BottomLine As Integer = 50 + Statuslbl.Height + 10 + ProgBar.Height + 10 + ckEnableManualUpdate.Height + 10
        If ckEnableManualUpdate.Checked Then
            txtGroupsFilterScript.Visible = True
            txtOUsFilterScript.Visible = True
            ' The two script boxes and their spacing are shown and reserved only while manual
            ' update is checked.
            BottomLine += txtGroupsFilterScript.Height + txtOUsFilterScript.Height + 20

        Else
            txtGroupsFilterScript.Visible = False
            txtOUsFilterScript.Visible = False

            BottomLine += 10
        End If

        AdTreeView1.Height = Me.Height - BottomLine - AdTreeView1.Location.Y

        Statuslbl.Top = AdTreeView1.Location.Y + AdTreeView1.Height + 10
        ProgBar.Top = Statuslbl.Top + Statuslbl.Height + 10

        ckEnableManualUpdate.Location = New Point(ckEnableManualUpdate.Location.X, ProgBar.Top + ProgBar.Height + 10)
        pbResetTree.Location = New Point(pbResetTree.Location.X, ckEnableManualUpdate.Location.Y)

        If ckEnableManualUpdate.Checked Then
            txtGroupsFilterScript.Location = New Point(ckEnableManualUpdate.Location.X, ckEnableManualUpdate.Location.Y + ckEnableManualUpdate.Height + 10)
            txtOUsFilterScript.Top = txtGroupsFilterScript.Top + txtGroupsFilterScript.Height + 10

        End If

    End Sub

    Private Sub EnableManualUpdate_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEnableManualUpdate.CheckedChanged
        txtGroupsFilterScript.Enabled = ckEnableManualUpdate.Checked
        ResizeADTree()

    End Sub

    ''' <summary>
    ''' Resets the status hint whenever the tree tab is clicked.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        Dim TabName As String = TabControl1.SelectedTab.Name
        Select Case TabName
            Case "TabPage4"
                Statuslbl.Text = "Press Load AD Tree to start. This may take few seconds."
        End Select
    End Sub

    ''' <summary>
    ''' Uses the script boxes as the filters, saves them as the last filter in settings, and lists
    ''' the matching users on the first tab.
    ''' </summary>
    Private Sub ShowUsers_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowUsers_PB.Click

        ImportLog_Lst.Items.Clear()
        GroupsFilter = txtGroupsFilterScript.Text.Trim
        OUFilter = txtOUsFilterScript.Text.Trim
        Me.Cursor = Cursors.WaitCursor
        clsGlobals.MySettings.ADLastGroupsFilter = GroupsFilter
        clsGlobals.MySettings.ADLastOUFilter = OUFilter
        ADUsersView.DataSource = clsADGlobals.GetUsers(0, ADPath_Txt.Text, GroupsFilter, OUFilter)
        ADUsersView.Refresh()
        TabControl1.SelectTab(0)
        Application.DoEvents()

        For i = 0 To ADUsersView.SelectedRows.Count - 1 Step 1
            ADUsersView.Rows(i).Selected = False
        Next

        ADIdsNum_Txt.Text = ADUsersView.Rows.Count
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ResetTree_PD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbResetTree.Click

        ResetAdTree()
    End Sub

    ''' <summary>
    ''' Clears the locate text and both filters, then checks and unchecks the root. The second
    ''' change cascades through CheckChildren and clears every node.
    ''' </summary>
    Sub ResetAdTree()

        txtLocate.Text = ""
        OUFilter = ""
        GroupsFilter = ""
        txtGroupsFilterScript.Text = ""
        txtOUsFilterScript.Text = ""
        ' With no tree loaded, only the text and filters are reset.
        If AdTreeView1.Nodes.Count = 0 Then Exit Sub
        dontMessage = True
        ' The root is checked first so that setting it to False is a real change. AfterCheck only
        ' fires on a change, and the uncheck is what clears the subtree.
        If Not AdTreeView1.Nodes(0).Checked Then AdTreeView1.Nodes(0).Checked = True
        Application.DoEvents()
        AdTreeView1.Nodes(0).Checked = False
        Application.DoEvents()

        dontMessage = False

    End Sub

    Private Sub RemoveMissingIDs_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveMissingIDs_Chk.CheckedChanged
        If RemoveMissingIDs_Chk.Checked = True Then
            ' Removal must be confirmed. On cancel, the box is unchecked again, the event
            ' re-enters with Checked False, and disable is re-enabled.
            If MsgBox("Please confirm that you want ALL MISSING IDENTITIES to be removed from the CAT Management System, if not found at the imported AD.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                RemoveMissingIDs_Chk.Checked = False
                Exit Sub
            Else
                ' While removal is on, the disable option is blocked, because Import_PB_Click runs
                ' only one of the two passes.
                DisableMissing_Chk.Enabled = False
            End If
        Else
            DisableMissing_Chk.Enabled = True
        End If
        clsADGlobals.ADRemoveMissing = RemoveMissingIDs_Chk.Checked
    End Sub


    ''' <summary>
    ''' Reads every user except 'root' whose ADUpdUID differs from the batch stamp and deletes each
    ''' one through clsUser.DeleteUser, counting the calls that return no error message.
    ''' </summary>
    Private Sub DeleteADMissingIDs(ByVal ADUpdUID As Long)
        Dim strConnString As String = "DSN=" & clsGlobals.DefDSN
        Dim con As New Odbc.OdbcConnection(strConnString)
        Dim dr As Odbc.OdbcDataReader = Nothing
        Try
            Dim com As New Odbc.OdbcCommand
            Dim RowsOK As Integer = 0
            com.Connection = con
            con.Open()
            Dim strSQL As String = "SELECT UserID, LoginName FROM Users WHERE LoginName <> 'root' AND  ADUpdUID <> " & ADUpdUID
            com.CommandText = strSQL
            dr = com.ExecuteReader
            Dim ThisUser As clsUser

            ' Each row gets a fresh clsUser holding only the ID and login name before DeleteUser
            ' is called.
            Do While dr.Read
                ThisUser = New clsUser
                ThisUser.UserID = dr.GetInt32(0)
                ThisUser.LoginName = dr.GetValue(1).ToString

                ThisUser.DeleteUser()

                If ThisUser.ErrorMessage = "" Then
                    RowsOK += 1
                    If Me.ExtendedLog_Chk.Checked Then
                        clsADGlobals.ADExtendedLogBox.Items.Add(Now & "Deleted user id: " & dr.GetInt32(0))
                        clsGlobals.AddToLog(Now & "Deleted user id: " & dr.GetInt32(0), "DEBUG")
                    End If
                Else
                    If Me.ExtendedLog_Chk.Checked Then
                        clsADGlobals.ADExtendedLogBox.Items.Add(Now & "Failed to Delete user id: " & dr.GetInt32(0) & " Error: " & ThisUser.ErrorMessage)
                        clsGlobals.AddToLog(Now & "Failed to Delete user id: " & dr.GetInt32(0) & " Error: " & ThisUser.ErrorMessage, "DEBUG")
                    End If
                End If

            Loop
            dr.Close()
            com.Connection.Close()
            con.Close()
            ImportLog_Lst.Items.Add(">> " & RowsOK & " Identities were Deleted.")

        Catch ex As Exception
            MsgBox("Problem Deleting AD missing IDs. Error: " & ex.Message, MsgBoxStyle.Exclamation, "Delete Error")
            clsGlobals.AddToLog("Problem Deleting AD missing IDs. Error: " & ex.Message, "DEBUG")
        Finally
            If dr IsNot Nothing Then dr.Close()
            con.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Restores the saved schedule values into the controls. Setting the radio button raises its
    ''' handler, which updates ADUserAnotherID and the credential fields.
    ''' </summary>
    Sub GetADScheduleSettings()

        If clsGlobals.MySettings.ADPath.Length > 0 Then ADPath_Txt.Text = clsGlobals.MySettings.ADPath
        ImportType_PD.SelectedIndex = clsGlobals.MySettings.ADImportType
        EnabledOnly_Chk.Checked = clsGlobals.MySettings.ADSyncEnabledOnly
        UnLockedOnly_Chk.Checked = clsGlobals.MySettings.ADSyncUnLockedOnly
        ExtendedLog_Chk.Checked = clsGlobals.MySettings.ADExtendedLog
        UseOtherID_RB.Checked = clsGlobals.MySettings.ADUseAnotherID
        If UseOtherID_RB.Checked Then
            ADUserID_Txt.Text = clsGlobals.MySettings.ADUserID
            ADPassword_Txt.Text = clsGlobals.MySettings.ADPassword
            Retype_Txt.Text = clsGlobals.MySettings.ADPassword
        End If
    End Sub

    ''' <summary>
    ''' Exact-name matching is forced before loading, so the restored sync selection checks only
    ''' nodes whose names equal the saved entries.
    ''' </summary>
    Private Sub pbExecuteSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbExecuteSelection.Click


        If ADPath_Txt.Text.Length = 0 Then
            MsgBox("AD Path is invalid.")
            Exit Sub
        End If


        ckUseExactNames.Checked = True
        LoadADTree()


    End Sub

    ''' <summary>
    ''' Starts the tree load on a new thread. TreeIsLoading stays set until LoadCompleted, and the
    ''' progress bar shows a marquee meanwhile.
    ''' </summary>
    Friend Sub LoadADTree()
        TreeIsLoading = True

        ProgBar.Style = ProgressBarStyle.Marquee
        ProgBar.MarqueeAnimationSpeed = 100

        If UseOtherID_RB.Checked = True Then
            If ADUserID_Txt.Text.Length = 0 Then
                MsgBox("You selected to use a specific user credentials. Please enter a valid user id.")
                TreeIsLoading = False
                ProgBar.Style = ProgressBarStyle.Blocks
                Exit Sub
            End If
        End If

        ' The credentials are copied into fields here, on the UI thread, before the thread starts,
        ' because loadTree reads these fields instead of the controls.
        treeUseOtherID = UseOtherID_RB.Checked
        treePath = ADPath_Txt.Text
        treeUserID = ADUserID_Txt.Text
        treePassword = ADPassword_Txt.Text
        clsGlobals.treeThread = New Threading.Thread(AddressOf loadTree)
        clsGlobals.treeThread.Start()
        pbExpandTree.Enabled = True
        pbLocateSelection.Enabled = True
        txtLocate.Enabled = True
        ckEnableManualUpdate.Enabled = True
        pbResetTree.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and passes empty credentials unless the other-user option was
    ''' chosen.
    ''' </summary>
    Private Sub loadTree()
        If treeUseOtherID = True Then
            AdTreeView1.LoadDirectoryObjectsAsync(treePath, treeUserID, treePassword)
        Else
            AdTreeView1.LoadDirectoryObjectsAsync(treePath, "", "")
        End If
    End Sub
    ''' <summary>
    ''' Ignores changes made during loading or by its own undo. Otherwise it refuses looped nodes
    ''' and applies the new check state to the children and the filters.
    ''' </summary>
    Private Sub AdTreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles AdTreeView1.AfterCheck

        If dontCheck Or TreeIsLoading Then
            Exit Sub
        End If
        Dim myNode As ADTreeNode = CType(e.Node, ADTreeNode)
        If myNode.IsLooped And Not dontMessage Then
            ' dontCheck suppresses the AfterCheck that this programmatic uncheck raises, so the
            ' uncheck does not run CheckChildren.
            dontCheck = True
            e.Node.Checked = False
            Application.DoEvents()
            dontCheck = False
            MsgBox("You can't select a Looped path.")
            Exit Sub
        End If

        CheckChildren(e.Node, e.Node.Checked)
    End Sub
    ''' <summary>
    ''' Restores the saved selection when the filter checkbox is on, then shows the first level.
    ''' TreeIsLoading is cleared only at the end, so checks made during restoring do not change the
    ''' filters.
    ''' </summary>
    Private Sub AdTreeView1_LoadCompleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdTreeView1.LoadCompleted
        Statuslbl.Text = "Load complete. Select AD Tree nodes and press Show Users"
        ProgBar.Style = ProgressBarStyle.Blocks
        If AdTreeView1.ErrorMessage.Length > 0 Then MsgBox(AdTreeView1.ErrorMessage)
        Application.DoEvents()
        If ckUseADSyncFilter.Checked Then
            CheckTheADSyncSelection()
            If txtLocate.Text.Length = 0 Then ShowFirstLevel()
        Else
            ShowFirstLevel()

        End If
        TreeIsLoading = False
    End Sub
    Private Sub AdTreeView1_LoadingObjectChanged(ByVal sender As Object, ByVal e As ADTreeView.ADTreeViewLoadingEventArgs) Handles AdTreeView1.LoadingObjectChanged

        Statuslbl.Text = "Processing: " & e.CurrentObjectPath
    End Sub

    ''' <summary>
    ''' Setting each child's Checked raises AfterCheck for that child, which calls this method
    ''' again, so the whole subtree follows the parent.
    ''' </summary>
    Sub CheckChildren(ByVal thisNode As ADTreeNode, ByVal checkValue As Boolean)

        Dim aNode As ADTreeNode
        For Each aNode In thisNode.Nodes
            aNode.Checked = checkValue
            aNode.BackColor = Color.White
        Next

        ' A group node's Tag is removed from the groups script and added back only when checked,
        ' which keeps it from appearing twice.
        If thisNode.ADObjectType = ADObjectTypes.Group Then
            Dim ThisGroup As String = thisNode.Tag
            txtGroupsFilterScript.Text = txtGroupsFilterScript.Text.Replace(ThisGroup, "")
            If checkValue Then txtGroupsFilterScript.Text &= ThisGroup
        ElseIf thisNode.ADObjectType <> ADObjectTypes.Container Then
            Dim ThisOU As String = thisNode.Text
            ' A leading ";" lets the first entry match too. For example, unchecking B in "A;B;"
            ' gives ";A;B;", then ";A;", then "A;". Checking C then gives "A;C;". Container nodes
            ' are never added.
            OUFilter = (";" & OUFilter).Replace(";" & ThisOU & ";", ";").Substring(1)
            If checkValue Then OUFilter &= ThisOU & ";"
        End If
        GroupsFilter = txtGroupsFilterScript.Text
        txtOUsFilterScript.Text = OUFilter
    End Sub

    ''' <summary>
    ''' Makes the root's direct children visible, which expands the root without expanding anything
    ''' deeper.
    ''' </summary>
    Sub ShowFirstLevel()
        Dim aNode As ADTreeNode
        If AdTreeView1.Nodes.Count = 0 Then Exit Sub
        For Each aNode In AdTreeView1.Nodes(0).Nodes
            aNode.EnsureVisible()
        Next
    End Sub

    Private Sub pbExpandTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbExpandTree.Click

        If AdTreeView1.Nodes.Count = 0 Then Exit Sub
        AdTreeView1.ExpandAll()
    End Sub


    ''' <summary>
    ''' A user search only highlights matches (CheckFoundNodes False), then reports how many were
    ''' found.
    ''' </summary>
    Private Sub pbLocateSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLocateSelection.Click

        If AdTreeView1.Nodes.Count = 0 Then Exit Sub
        CheckFoundNodes = False
        FilterFound = 0

        AdTreeView1.CollapseAll()
        LocateNodes = txtLocate.Text.Trim
        RecurseNodes()

        If FilterFound = 0 Then
            MsgBox("Search did not find a match.")
        Else
            MsgBox("Search found: " & FilterFound & " matches. The results are highlited.")

        End If

    End Sub

    ''' <summary>
    ''' Splits LocateNodes on ";" and tests the node text against each entry without regard to case,
    ''' for equality when UseExactName is set and otherwise as a substring.
    ''' </summary>
    Function IsInSelection(ByVal thisNode As ADTreeNode, Optional ByVal UseExactName As Boolean = False) As Boolean

        Dim tstr As String = LocateNodes.ToUpper
        ' A trailing ";" is added when the locate box is non-empty and does not end with one.
        ' Lists built by CheckTheADSyncSelection already end with ";".
        If txtLocate.Text.Length > 0 And Not txtLocate.Text.Trim.EndsWith(";") Then tstr &= ";"
        ' For example, with "Sales;HR", tstr is "SALES;HR;". The first entry is "SALES". If it
        ' does not match, it is removed, leaving "HR;", and the loop tests "HR". With no ";" left,
        ' the result is False.
        Dim c = InStr(tstr, ";")
        Dim CheckLocate As String

        Do While c > 0

            CheckLocate = tstr.Substring(0, c - 1)
            If UseExactName Then

                If thisNode.Text.ToUpper = CheckLocate.ToUpper Then Return True
                ' In exact mode, the entry is removed from the front and from any later position,
                ' so the loop moves past all copies of it.
                If tstr.IndexOf(CheckLocate & ";") = 0 Then tstr = tstr.Substring(CheckLocate.Length + 1)
                tstr = tstr.Replace(";" & CheckLocate & ";", ";")
            Else
                If thisNode.Text.ToUpper.IndexOf(CheckLocate) > -1 Then Return True
                tstr = tstr.Replace(CheckLocate & ";", "")
            End If
            c = InStr(tstr, ";")

        Loop

        Return False

    End Function

    ''' <summary>
    ''' Only descendants of the top-level nodes are tested. The top-level nodes themselves are never
    ''' matched or highlighted.
    ''' </summary>
    Private Sub RecurseNodes()
        Dim aNode As ADTreeNode
        For Each aNode In AdTreeView1.Nodes
            If aNode.Nodes.Count > 0 Then

                For Each bNode As ADTreeNode In aNode.Nodes
                    recurseChildren(bNode)

                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Children are visited before their parent. A match is expanded, shown and either checked or
    ''' highlighted, and a non-match has its highlight cleared.
    ''' </summary>
    Private Sub recurseChildren(ByVal tn As ADTreeNode)

        If tn.Nodes.Count > 0 Then
            For Each aNode As ADTreeNode In tn.Nodes
                recurseChildren(aNode)
            Next

        End If
        If IsInSelection(tn, ckUseExactNames.Checked) Then
            tn.Expand()
            tn.EnsureVisible()
            If CheckFoundNodes Then
                tn.Checked = True

            Else
                tn.BackColor = Color.PaleTurquoise

            End If
            FilterFound += 1
        Else
            tn.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Builds a locate list from the saved OU filter plus the CN names found in the groups filter,
    ''' then checks the matching tree nodes.
    ''' </summary>
    Private Sub CheckTheADSyncSelection()
        If AdTreeView1.Nodes.Count = 0 Then Exit Sub

        Dim newVal As String = OUFilter
        If newVal.Length > 0 And Not newVal.Trim.EndsWith(";") Then newVal &= ";"

        Dim c As Integer = InStr(GroupsFilter, "CN=")
        Dim leng As Integer = 0
        Dim myStr As String = ""

        Do While c > 0
            leng = InStr(c + 1, GroupsFilter, ",")
            ' Takes the text between "CN=" and the next comma. For "CN=Sales,OU=X", c is 1 and
            ' leng is 9, so Substring(3, 5) gives "Sales" and the list gains "Sales;".
            myStr = GroupsFilter.Substring(c + 2, leng - c - 3)
            newVal &= myStr & ";"
            c = InStr(leng + 1, GroupsFilter, "CN=")
        Loop

        LocateNodes = newVal
        ' With nothing saved, no tree search is run.
        If newVal.Length = 0 Then Exit Sub

        FilterFound = 0
        AdTreeView1.CollapseAll()

        RecurseNodes()

    End Sub


    ''' <summary>
    ''' Reloads the filters for the new checkbox state, then mirrors it to the twin checkbox.
    ''' Setting an equal value raises no further event, so the two handlers stop after one round.
    ''' </summary>
    Private Sub ckUseADSyncFilter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckUseADSyncFilter.CheckedChanged
        setFilters()
        ckUseADSyncFilter1.Checked = ckUseADSyncFilter.Checked
    End Sub

    ''' <summary>
    ''' When checked, the filters come from the sync settings if sync is enabled, and from the last
    ''' manual filter otherwise. When unchecked, both filters and their script boxes are cleared.
    ''' </summary>
    Private Sub setFilters()
        If ckUseADSyncFilter.Checked Then
            If clsGlobals.MySettings.ADSyncEnabled Then
                OUFilter = clsGlobals.MySettings.ADOUFilter
                GroupsFilter = clsGlobals.MySettings.ADGroupsFilter
            Else
                OUFilter = clsGlobals.MySettings.ADLastOUFilter
                GroupsFilter = clsGlobals.MySettings.ADLastGroupsFilter
            End If
            txtGroupsFilterScript.Text = GroupsFilter
            txtOUsFilterScript.Text = OUFilter
        Else
            OUFilter = ""
            GroupsFilter = ""
            txtGroupsFilterScript.Text = ""
            txtOUsFilterScript.Text = ""
        End If

    End Sub


    Private Sub ClearLastSel_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearLastSel_PB.Click

        ResetAdTree()
    End Sub


    Private Sub ckUseADSyncFilter1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckUseADSyncFilter1.CheckedChanged
        ckUseADSyncFilter.Checked = ckUseADSyncFilter1.Checked
    End Sub
End Class
