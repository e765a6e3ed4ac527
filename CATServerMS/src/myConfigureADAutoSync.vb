''' <summary>
''' A WinForms dialog that edits the Active Directory auto-sync settings held in
''' clsGlobals.MySettings: the directory path, credentials, logging, schedule, and which OUs and
''' groups to include. Load copies the settings into the controls, and Save copies them back and
''' recomputes the next run through CalcNextSync. On the tree tab, LoadADTree fills AdTreeView1
''' asynchronously. LoadCompleted then re-checks nodes named in the stored filters through
''' CheckTheADSyncSelection, RecurseNodes and IsInSelection. Checking a node afterwards runs
''' CheckChildren, which edits the OUFilter and GroupsFilter strings. The private flags coordinate
''' these event-driven steps, so that programmatic checks do not re-enter the filter-editing logic.
''' </summary>
Public Class myConfigureADAutoSync

    ''' <summary>
    ''' Concatenated Tag strings of checked group nodes, mirrored in txtGroupsFilterScript;
    ''' CheckTheADSyncSelection later pulls the CN= values back out of it.
    ''' </summary>
    Private GroupsFilter As String = ""
    ''' <summary>
    ''' Semicolon-terminated list of checked node names, such as "Sales;HR;", mirrored in
    ''' txtOUsFilterScript.
    ''' </summary>
    Private OUFilter As String = ""
    ''' <summary>
    ''' While True, AfterCheck ignores check changes, so unchecking a looped node from inside the
    ''' handler does not recurse.
    ''' </summary>
    Private dontCheck As Boolean = False
    ''' <summary>
    ''' Set during a tree reset so looped nodes are cascaded like any other instead of raising the
    ''' warning box.
    ''' </summary>
    Private dontMessage As Boolean = False
    Private FilterFound As Integer = 0      ' Number of nodes found.
    ''' <summary>
    ''' True makes recurseChildren check matching nodes, which restores a saved selection; False
    ''' makes it only highlight them, as in a search.
    ''' </summary>
    Private CheckFoundNodes As Boolean = False
    ''' <summary>
    ''' True from the start of LoadADTree until LoadCompleted finishes, so the checks restored
    ''' during loading do not run CheckChildren.
    ''' </summary>
    Private TreeIsLoading As Boolean = False
    ''' <summary>
    ''' Semicolon-separated names that IsInSelection matches against each node's text.
    ''' </summary>
    Private LocateNodes As String = ""
    Private Sub myADConfigureAutoSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            WeekDays_PD.Items.Clear()
            WeekDays_PD.Items.Add("Sunday")
            WeekDays_PD.Items.Add("Monday")
            WeekDays_PD.Items.Add("Tuesday")
            WeekDays_PD.Items.Add("Wednesday")
            WeekDays_PD.Items.Add("Thursday")
            WeekDays_PD.Items.Add("Friday")
            WeekDays_PD.Items.Add("Saturday")
            HourlyEvery_PD.Items.Clear()
            MinutesEvery_PD.Items.Clear()
            DayHour_PD.Items.Clear()
            Me.lblTime.Text = ""
            ' Builds three lists in one pass: 1 to 24 hours, hours of the day 00:00 to 23:00, and
            ' minute steps 5, 10 … 55 (eleven entries, since i stops before 12).
            For i As Integer = 1 To 24
                HourlyEvery_PD.Items.Add(CStr(i) & " Hours")
                DayHour_PD.Items.Add(Format(i - 1, "00") & ":00")
                If i < 12 Then
                    MinutesEvery_PD.Items.Add(i * 5)
                End If
            Next
            .NextSyncAt_Txt.Text = ""
            ' Settings are reloaded first so the controls reflect the stored values rather than
            ' any stale copy in memory.
            clsGlobals.MySettings.Refresh()
            .ADPath_Txt.Text = clsGlobals.MySettings.ADPath
            .ImportType_PD.SelectedIndex = clsGlobals.MySettings.ADImportType
            .CreatLog_Chk.Checked = clsGlobals.MySettings.ADCreatLog
            .LogPath_Txt.Text = clsGlobals.MySettings.ADLogPath
            .EnabledOnly_Chk.Checked = clsGlobals.MySettings.ADSyncEnabledOnly
            .UnLockedOnly_Chk.Checked = clsGlobals.MySettings.ADSyncUnLockedOnly
            ' Forced on at every load; its CheckedChanged handler writes this straight to
            ' ADDisableMissingIDS.
            .DisableMissing_Chk.Checked = True
            .RemoveMissingIDs_Chk.Checked = clsGlobals.MySettings.ADRemoveMissing
            .ExtendedLog_Chk.Checked = clsGlobals.MySettings.ADExtendedLog
            .UseOtherID_RB.Checked = clsGlobals.MySettings.ADUseAnotherID
            If Me.UseOtherID_RB.Checked Then
                .ADUserID_Txt.Text = clsGlobals.MySettings.ADUserID
                .ADPassword_Txt.Text = clsGlobals.MySettings.ADPassword
                ' The retype box gets the stored password as well, so the match check in Activate
                ' and Save passes unless the user edits one box.
                .Retype_Txt.Text = clsGlobals.MySettings.ADPassword
            End If
            pbExpandTree.Enabled = False
            pbLocateSelection.Enabled = False
            txtLocate.Enabled = False
            OUFilter = clsGlobals.MySettings.ADOUFilter
            GroupsFilter = clsGlobals.MySettings.ADGroupsFilter
            txtGroupsFilterScript.Text = clsGlobals.MySettings.ADGroupsFilter
            txtOUsFilterScript.Text = OUFilter
            CheckFoundNodes = True
            ' All schedule pickers start unselected, so only the picker for the saved schedule
            ' type shows a value.
            .WeekDays_PD.SelectedIndex = -1
            .HourlyEvery_PD.SelectedIndex = -1
            .MinutesEvery_PD.SelectedIndex = -1

            Select Case clsGlobals.MySettings.ADScheduleType
                Case 0
                    .Weekly_RB.Checked = True
                    .WeekDays_PD.SelectedIndex = clsGlobals.MySettings.ADSyncDay
                Case 1
                    .Daily_RB.Checked = True
                    .DayHour_PD.SelectedIndex = clsGlobals.MySettings.ADSyncDay
                Case 2
                    .Hourly_RB.Checked = True
                    .HourlyEvery_PD.SelectedIndex = clsGlobals.MySettings.ADSyncPeriod
                Case 3
                    .Minutes_RB.Checked = True
                    ' The minutes picker is restored by text, because ADSyncPeriod holds the
                    ' minute count itself rather than a list index.
                    .MinutesEvery_PD.Text = CStr(clsGlobals.MySettings.ADSyncPeriod)
            End Select
            If clsGlobals.MySettings.ADSyncActive Then
                ' When the last sync date lies in the past, the next run is derived from it; a
                ' future date is shown as it stands. CalcNextSync also overwrites ADLastSyncDate
                ' with the current time.
                If clsGlobals.MySettings.ADLastSyncDate <= Now() Then
                    .NextSyncAt_Txt.Text = Me.CalcNextSync(clsGlobals.MySettings.ADScheduleType, clsGlobals.MySettings.ADSyncPeriod, clsGlobals.MySettings.ADLastSyncDate)
                Else
                    .NextSyncAt_Txt.Text = CStr(clsGlobals.MySettings.ADLastSyncDate)

                End If
                .ProposedNS_Txt.Text = .NextSyncAt_Txt.Text
                .SaveSettings_PB.Enabled = True
            Else
                .NextSyncAt_Txt.Text = "Sync NOT Active"
                .SaveSettings_PB.Enabled = False
            End If


            If .ADPath_Txt.Text.Length = 0 Then
                .ADPath_Txt.Text = ""
                Try
                    Dim ADpath As New System.DirectoryServices.DirectoryEntry("LDAP://RootDSE")
                    ' Reading a property forces the directory bind, so an unreachable directory
                    ' throws inside this Try instead of later.
                    Dim sct As Object = ADpath.SchemaClassName
                    .ADPath_Txt.Text = CStr("LDAP://" & ADpath.Properties("defaultNamingContext").Value)
                Catch ex As Exception
                    MsgBox("Active Directory default path was not found. You'll need to enter the AD Path.", MsgBoxStyle.Information, "AD Path not found")
                    ' Leaving here skips the caption update below, so Activate_PB keeps its
                    ' designer text.
                    Exit Sub
                End Try
            End If
            Select Case clsGlobals.MySettings.ADSyncActive
                Case True
                    .Activate_PB.Text = "Cancel Sync"
                Case False
                    .Activate_PB.Text = "Activate Sync"
            End Select
        End With
    End Sub

    Private Sub Save()
        With Me
            clsGlobals.MySettings.ADUseAnotherID = .UseOtherID_RB.Checked
            ' Appending "" turns a Nothing text into an empty string before the remote credentials
            ' are stored.
            If .UseOtherID_RB.Checked Then clsGlobals.MySettings.SetADRemoteIDPW(.ADUserID_Txt.Text & "", .ADPassword_Txt.Text & "")
            clsGlobals.MySettings.ADPath = Trim(.ADPath_Txt.Text)
            clsGlobals.MySettings.ADImportType = .ImportType_PD.SelectedIndex
            clsGlobals.MySettings.ADCreatLog = .CreatLog_Chk.Checked
            clsGlobals.MySettings.ADLogPath = Trim(.LogPath_Txt.Text)
            clsGlobals.MySettings.ADSyncEnabledOnly = .EnabledOnly_Chk.Checked
            clsGlobals.MySettings.ADSyncUnLockedOnly = .UnLockedOnly_Chk.Checked
            clsGlobals.MySettings.ADDisableMissingIDS = .DisableMissing_Chk.Checked
            clsGlobals.MySettings.ADGroupsFilter = txtGroupsFilterScript.Text.Trim
            clsGlobals.MySettings.ADOUFilter = txtOUsFilterScript.Text.Trim
            clsGlobals.MySettings.ADExtendedLog = .ExtendedLog_Chk.Checked
            clsGlobals.MySettings.ADUseAnotherID = .UseOtherID_RB.Checked
            ' Each schedule type stores its own fields. Weekly keeps the weekday index in
            ' ADSyncDay. Daily stores the chosen hour index in both ADSyncPeriod and ADSyncTime.
            ' Hourly stores the list index, where 0 means 1 hour. Minutes stores the typed minute
            ' count, so the callers must have checked that it is numeric, or CInt throws.
            If .Weekly_RB.Checked Then
                clsGlobals.MySettings.ADScheduleType = 0
                clsGlobals.MySettings.ADSyncDay = .WeekDays_PD.SelectedIndex
                clsGlobals.MySettings.ADSyncTime = Now.Hour
            End If
            If .Daily_RB.Checked Then
                clsGlobals.MySettings.ADScheduleType = 1
                clsGlobals.MySettings.ADSyncPeriod = .DayHour_PD.SelectedIndex
                clsGlobals.MySettings.ADSyncTime = .DayHour_PD.SelectedIndex

            End If
            If .Hourly_RB.Checked Then
                clsGlobals.MySettings.ADScheduleType = 2
                clsGlobals.MySettings.ADSyncPeriod = .HourlyEvery_PD.SelectedIndex
                clsGlobals.MySettings.ADSyncTime = Now.Hour
            End If
            If .Minutes_RB.Checked Then
                clsGlobals.MySettings.ADScheduleType = 3
                clsGlobals.MySettings.ADSyncPeriod = CInt(.MinutesEvery_PD.Text)
                clsGlobals.MySettings.ADSyncTime = Now.Hour
            End If
            If Not clsGlobals.MySettings.SetADIDPW(clsGlobals.AdminID, clsGlobals.AdminPW) Then
                MsgBox("Failed to save AD Admin ID. This may cause problems preforming the AD Sync", MsgBoxStyle.Critical, "AD Sync Error")
            End If

            ' A missing log file is created empty and its stream disposed at once, so no handle
            ' stays open; a failure only warns.
            If .LogPath_Txt.Text.Length > 0 AndAlso Not System.IO.File.Exists(.LogPath_Txt.Text) Then
                Try
                    Dim fileStream As System.IO.FileStream = System.IO.File.Create(.LogPath_Txt.Text)
                    fileStream.Dispose()

                Catch ex As Exception
                    MsgBox("Could not create the Log file at: " & .LogPath_Txt.Text & ". This may cause problems during the AD sync.")
                End Try

            End If

            ' The displayed next sync is computed from the moment of saving, not from the previous
            ' run.
            .NextSyncAt_Txt.Text = Me.CalcNextSync(clsGlobals.MySettings.ADScheduleType, clsGlobals.MySettings.ADSyncPeriod, Now())
            .ProposedNS_Txt.Text = .NextSyncAt_Txt.Text
            clsGlobals.MySettings.ADFirstSync = True
        End With
    End Sub
    ''' <summary>
    ''' Returns the next run as a general date-time string and resets ADLastSyncDate to now as a
    ''' side effect. Weekly and Daily read their day or hour from the form's pickers rather than
    ''' from SyncPeriod, so the pickers must hold the intended values before the call.
    ''' </summary>
    Public Function CalcNextSync(ByVal ScheduleType As Integer, ByVal SyncPeriod As Integer, ByVal StartDate As Date) As String
        Dim NS As String = CStr(StartDate)
        clsGlobals.MySettings.ADLastSyncDate = Now()
        Select Case ScheduleType
            Case 0  ' Weekly
                ' Check for the next DayOfWeek

                Dim AdddDays As Integer = Me.WeekDays_PD.SelectedIndex - CInt(Now.DayOfWeek)
                If AdddDays < 0 Then AdddDays += 7
                NS = Format(DateAdd(DateInterval.Day, AdddDays, clsGlobals.MySettings.ADLastSyncDate), "G")

            Case 1  ' Daily
                ' The date part is today and the hour is the picker index, for example index 3
                ' gives 03:00; the next run is always that hour on the following day.
                Dim TodayAtSync As Date = New Date(Now.Year, Now.Month, Now.Day, Me.DayHour_PD.SelectedIndex, 0, 0)

                NS = Format(DateAdd(DateInterval.Day, 1, TodayAtSync), "G")

            Case 2  ' Hourly
                ' The hourly list index is one less than the hour count, so index 2 ("3 Hours")
                ' adds 3 hours.
                NS = Format(DateAdd(DateInterval.Hour, SyncPeriod + 1, clsGlobals.MySettings.ADLastSyncDate), "G")
            Case 3  ' Minutes
                NS = Format(DateAdd(DateInterval.Minute, SyncPeriod, clsGlobals.MySettings.ADLastSyncDate), "G")
        End Select
        Return NS

    End Function

    Private Sub Activate_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Activate_PB.Click
        With Me
            ' Acts as a toggle. Activating validates the form and calls Save, while cancelling
            ' only clears ADSyncActive without saving the other fields.
            Select Case clsGlobals.MySettings.ADSyncActive
                Case False
                    If .ADPath_Txt.Text.Length = 0 Then MsgBox("Please enter the AD Path.", MsgBoxStyle.Exclamation, "AD Path missing") : Exit Sub
                    If (.CreatLog_Chk.Checked And .LogPath_Txt.Text.Length = 0) Then MsgBox("Please enter the Log Path.", MsgBoxStyle.Exclamation, "AD Path missing") : Exit Sub
                    If (.Weekly_RB.Checked And .WeekDays_PD.SelectedIndex < 0) Then MsgBox("Please select Week Day for the Sync.", MsgBoxStyle.Exclamation, "AD Path missing") : Exit Sub
                    If (.Hourly_RB.Checked And .HourlyEvery_PD.SelectedIndex < 0) Then MsgBox("Please select the Sync cycle hours.", MsgBoxStyle.Exclamation, "AD Path missing") : Exit Sub
                    If (.UseOtherID_RB.Checked And .ADUserID_Txt.Text.Length = 0) Then MsgBox("Please enter a valid AD User ID.") : Exit Sub
                    If (.UseOtherID_RB.Checked And .ADPassword_Txt.Text.Length = 0) Then MsgBox("Please enter a valid Password for the AD User ID.") : Exit Sub
                    ' clsADGlobals.ADUserAnotherID mirrors UseOtherID_RB through the two radio
                    ' CheckedChanged handlers.
                    If clsADGlobals.ADUserAnotherID And Me.ADPassword_Txt.Text <> Me.Retype_Txt.Text Then MsgBox("Password does not match Retype.") : Exit Sub
                    If (.Minutes_RB.Checked And Not IsNumeric(.MinutesEvery_PD.Text)) Then MsgBox("Please enter a valid number of Minutes.") : Exit Sub
                    Save()
                    clsGlobals.MySettings.ADSyncActive = True
                    .Activate_PB.Text = "Cancel Sync"
                    .SaveSettings_PB.Enabled = True
                Case True
                    clsGlobals.MySettings.ADSyncActive = False
                    .Activate_PB.Text = "Save && Activate Sync"
                    .NextSyncAt_Txt.Text = "Sync is suspended"
                    .SaveSettings_PB.Enabled = False
            End Select
        End With
    End Sub

    Private Sub Path_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Path_PB.Click
        With Me
            .OpenFileDialog1.InitialDirectory = Application.ExecutablePath
            .OpenFileDialog1.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            .OpenFileDialog1.FilterIndex = 1
            .OpenFileDialog1.FileName = "CATSyncLog.Txt"
            ' Replaces the directory set above with the executable's folder: Mid keeps everything
            ' up to and including the last backslash.
            .OpenFileDialog1.InitialDirectory = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, "\"))
            ' Lets the user name a log file that does not exist yet; Save creates it.
            .OpenFileDialog1.CheckFileExists = False
            If .OpenFileDialog1.ShowDialog = DialogResult.OK Then
                .LogPath_Txt.Text = .OpenFileDialog1.FileName
                .CreatLog_Chk.Checked = True
            End If
        End With
    End Sub


    Private Sub UseCurrent_RB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseCurrent_RB.CheckedChanged
        With Me
            If .UseCurrent_RB.Checked Then
                .ADUserID_Txt.Enabled = False
                .Label11.Enabled = False
                .ADPassword_Txt.Enabled = False
                .Retype_Txt.Enabled = False
                clsADGlobals.ADUserAnotherID = False
            End If
        End With
    End Sub

    Private Sub UseOtherID_RB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseOtherID_RB.CheckedChanged
        With Me
            If .UseOtherID_RB.Checked Then
                .ADUserID_Txt.Enabled = True
                .Label11.Enabled = True
                .ADPassword_Txt.Enabled = True
                .Retype_Txt.Enabled = True
                clsADGlobals.ADUserAnotherID = True
            Else
                .ADUserID_Txt.Enabled = False
                .Label11.Enabled = False
                .ADPassword_Txt.Enabled = False
                .Retype_Txt.Enabled = False
                clsADGlobals.ADUserAnotherID = False
            End If
        End With

    End Sub

    Private Sub DisableMissing_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisableMissing_Chk.CheckedChanged
        clsGlobals.MySettings.ADDisableMissingIDS = Me.DisableMissing_Chk.Checked
    End Sub

    Private Sub CreatLog_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreatLog_Chk.CheckedChanged
        ' Extended logging depends on logging. Clearing the log box clears the extended one, and
        ' checking extended checks the log box. Each handler acts in only one direction, so they
        ' do not loop.
        If Not Me.CreatLog_Chk.Checked Then
            Me.ExtendedLog_Chk.Checked = False
        End If
    End Sub

    Private Sub ExtendedLog_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtendedLog_Chk.CheckedChanged
        If Me.ExtendedLog_Chk.Checked Then
            Me.CreatLog_Chk.Checked = True
        End If
    End Sub

    Private Sub TabControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        With Me
            Dim TN As String = .TabControl1.SelectedTab.Name
            Select Case TN
                Case "TabPage4"
                    ' Only the tree tab gets a status prompt; other tabs leave the label as it is.
                    .Statuslbl.Text = "Press Load AD Tree to start. This may take few seconds."

            End Select
        End With
    End Sub

    Private Sub CalcProposed_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcProposed_PB.Click
        Dim ST, SP As Integer
        With Me
            ' Weekly and Daily pass a period of 0 because CalcNextSync reads their values straight
            ' from the pickers.
            If .Weekly_RB.Checked Then ST = 0 : SP = 0
            If .Daily_RB.Checked Then ST = 1 : SP = 0
            If .Hourly_RB.Checked Then ST = 2 : SP = .HourlyEvery_PD.SelectedIndex
            If .Minutes_RB.Checked Then
                If Not IsNumeric(.MinutesEvery_PD.Text) Then MsgBox("Please enter a valid Minutes number.") : Exit Sub
                ST = 3 : SP = CInt(Val(.MinutesEvery_PD.Text))
            End If
            .ProposedNS_Txt.Text = Me.CalcNextSync(ST, SP, Now())
        End With
    End Sub

    Private Sub SaveSettings_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSettings_PB.Click
        With Me
            If .ADPath_Txt.Text.Length = 0 Then MsgBox("Please enter the AD Path.", MsgBoxStyle.Exclamation, "AD Path missing") : Exit Sub
            If (.CreatLog_Chk.Checked And .LogPath_Txt.Text.Length = 0) Then MsgBox("Please enter the Log Path.", MsgBoxStyle.Exclamation, "AD Path missing") : Exit Sub
            If (.Weekly_RB.Checked And .WeekDays_PD.SelectedIndex < 0) Then MsgBox("Please select Week Day for the Sync.", MsgBoxStyle.Exclamation, "AD Path missing") : Exit Sub
            If (.Hourly_RB.Checked And .HourlyEvery_PD.SelectedIndex < 0) Then MsgBox("Please select the Sync cycle hours.", MsgBoxStyle.Exclamation, "AD Path missing") : Exit Sub
            If (.UseOtherID_RB.Checked And .ADUserID_Txt.Text.Length = 0) Then MsgBox("Please enter a valid AD User ID.") : Exit Sub
            If (.UseOtherID_RB.Checked And .ADPassword_Txt.Text.Length = 0) Then MsgBox("Please enter a valid Password for the AD User ID.") : Exit Sub
            If clsADGlobals.ADUserAnotherID And .ADPassword_Txt.Text <> .Retype_Txt.Text Then MsgBox("Password does not match Retype.") : Exit Sub
            If (.Minutes_RB.Checked And Not IsNumeric(.MinutesEvery_PD.Text)) Then MsgBox("Please enter a valid number of Minutes.") : Exit Sub
            Save()
        End With

    End Sub

    Private Sub RemoveMissingIDs_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveMissingIDs_Chk.CheckedChanged
        ' The confirmation is asked only while TabPage2 is the selected tab. Setting Checked to
        ' False re-enters this handler, which stores False before this call exits.
        If Me.RemoveMissingIDs_Chk.Checked And Me.TabControl1.SelectedTab.Name = "TabPage2" Then
            If MsgBox("Please confirm that you want ALL MISSING IDENTITIES to be removed from the CAT Management System, if not found at the imported AD.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Me.RemoveMissingIDs_Chk.Checked = False
                Exit Sub
            End If
        End If
        clsGlobals.MySettings.ADRemoveMissing = Me.RemoveMissingIDs_Chk.Checked
    End Sub


    Private Sub pbExecuteSelection_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbExecuteSelection.Click
        If Me.ADPath_Txt.Text.Length = 0 Then MsgBox("AD Path is invalid.") : Exit Sub
        ' Exact-name matching is forced so that restoring the saved selection after the load
        ' checks only nodes whose full names match.
        Me.ckUseExactNames.Checked = True
        LoadADTree()

    End Sub
    ''' <summary>
    ''' Starts an asynchronous load of the directory tree with either the entered credentials or
    ''' empty ones. The tree buttons are enabled right away, before LoadCompleted fires.
    ''' </summary>
    Public Sub LoadADTree()
        TreeIsLoading = True
        ProgBar.Style = ProgressBarStyle.Marquee
        ProgBar.MarqueeAnimationSpeed = 100     ' (Animation starts when set to a non-zero value).
        If Me.UseOtherID_RB.Checked Then
            ' The early exit has to undo the loading flag and the marquee itself, because
            ' LoadCompleted will not run.
            If Me.ADUserID_Txt.Text.Length = 0 Then MsgBox("You selected to use a specific user credentials. Please enter a valid user id.") : TreeIsLoading = False : ProgBar.Style = ProgressBarStyle.Blocks : Exit Sub
            Me.AdTreeView1.LoadDirectoryObjectsAsync(Me.ADPath_Txt.Text, Me.ADUserID_Txt.Text, Me.ADPassword_Txt.Text)
        Else
            Me.AdTreeView1.LoadDirectoryObjectsAsync(Me.ADPath_Txt.Text, "", "")
        End If
        Me.pbExpandTree.Enabled = True
        Me.pbLocateSelection.Enabled = True
        Me.txtLocate.Enabled = True
        Me.ckEnableManualUpdate.Enabled = True
        Me.pbResetTree.Enabled = True
    End Sub
    Private Sub AdTreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles AdTreeView1.AfterCheck

        ' dontCheck is set to True when a selected node is transfered to the Excluded node.
        If dontCheck Or TreeIsLoading Then Exit Sub

        ' Looped nodes are unchecked again at once, with dontCheck suppressing the AfterCheck this
        ' raises; other nodes cascade through CheckChildren.
        If CType(e.Node, ADTreeNode).IsLooped And Not dontMessage Then
            dontCheck = True    ' This will disable the CheckAfterCheck routine during the time we are checking the node.
            e.Node.Checked = False
            Application.DoEvents()
            dontCheck = False
            MsgBox("You can't select a Looped path.")
        Else
            ' CheckChildren sets each child's Checked, which raises AfterCheck for that child, so
            ' the change cascades down the whole subtree.
            CheckChildren(CType(e.Node, ADTreeNode), e.Node.Checked)
        End If

    End Sub
    Private Sub AdTreeView1_LoadCompleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdTreeView1.LoadCompleted
        Me.Statuslbl.Text = "Load complete. Select AD Tree nodes. To save the selections, press the Save Settings at the General tab."
        ProgBar.Style = ProgressBarStyle.Blocks
        If Me.AdTreeView1.ErrorMessage.Length > 0 Then
            MsgBox(AdTreeView1.ErrorMessage)
        End If

        Application.DoEvents()
        ' Write check after the load is complete. 
        CheckTheADSyncSelection()
        ' With no search text, the first level under the root is shown; otherwise the search
        ' matches stay expanded.
        If txtLocate.Text.Length = 0 Then ShowFirstLevel()
        TreeIsLoading = False
    End Sub

    Private Sub AdTreeView1_LoadingObjectChanged(ByVal sender As Object, ByVal e As CATServerMS.ADTreeView.ADTreeViewLoadingEventArgs) Handles AdTreeView1.LoadingObjectChanged
        Me.Statuslbl.Text = "Processing: " & e.CurrentObjectPath
    End Sub

    ''' <summary>
    ''' Sets every child to checkValue and clears its highlight, then updates the filters for this
    ''' node. Group nodes add or remove their Tag text in the groups script. Other non-container
    ''' nodes add or remove their name in OUFilter. Both mirror fields are refreshed at the end.
    ''' </summary>
    Public Sub CheckChildren(ByVal thisNode As ADTreeNode, ByVal checkValue As Boolean)
        Dim cNode As ADTreeNode, mystr As String
        For Each cNode In thisNode.Nodes
            cNode.Checked = checkValue
            cNode.BackColor = Color.White
        Next
        If thisNode.ADObjectType = ADObjectTypes.Group Then
            mystr = CStr(thisNode.Tag)
            txtGroupsFilterScript.Text = txtGroupsFilterScript.Text.Replace(mystr, "")
            If checkValue Then txtGroupsFilterScript.Text &= mystr
        ElseIf thisNode.ADObjectType <> ADObjectTypes.Container Then
            mystr = thisNode.Text
            ' The leading ";" lets the first entry match the ";name;" pattern too. Example:
            ' removing "Sales" from "Sales;HR;" gives ";Sales;HR;", then ";HR;", and Substring(1)
            ' leaves "HR;".
            OUFilter = (";" & OUFilter).Replace(";" & mystr & ";", ";").Substring(1)
            If checkValue Then OUFilter &= mystr & ";"
        End If
        GroupsFilter = txtGroupsFilterScript.Text
        txtOUsFilterScript.Text = OUFilter
    End Sub

    ''' <summary>
    ''' Calling EnsureVisible on the root's children expands the root so its first level shows; an
    ''' empty tree is left alone.
    ''' </summary>
    Public Sub ShowFirstLevel()
        If AdTreeView1.Nodes.Count = 0 Then Exit Sub
        For Each firstLevelNode As ADTreeNode In AdTreeView1.Nodes(0).Nodes
            firstLevelNode.EnsureVisible()
        Next
    End Sub
    Private Sub pbExpandTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbExpandTree.Click
        If AdTreeView1.Nodes.Count = 0 Then Exit Sub
        AdTreeView1.ExpandAll()
    End Sub

    Private Sub pbLocateSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLocateSelection.Click
        If AdTreeView1.Nodes.Count = 0 Then Exit Sub

        ' Exit with no selection.
        If txtLocate.Text.Length = 0 Then MsgBox("Please enter  valid selection.") : Exit Sub

        ' A manual search only highlights matches and never changes their check state.
        CheckFoundNodes = False
        FilterFound = 0             ' Reset the search results.
        AdTreeView1.CollapseAll()
        LocateNodes = txtLocate.Text.Trim
        RecurseNodes()          ' Perform the search.

        If FilterFound = 0 Then
            MsgBox("Search did not find a match.")
        Else
            MsgBox("Search found: " & FilterFound & " matches. The results are highlited.")
        End If
    End Sub
    ''' <summary>
    ''' Walks the semicolon-separated LocateNodes, uppercased, and returns True if any entry matches
    ''' the node text. A match is an equal name when UseExactName is set, or a substring otherwise.
    ''' A terminating ";" is added when the search box text lacks one, so the last entry is also cut
    ''' off by InStr.
    ''' </summary>
    Public Function IsInSelection(ByVal thisNode As ADTreeNode, Optional ByVal UseExactName As Boolean = False) As Boolean

        Dim mystart As Integer
        Dim SubText As String, LeadText As String = LocateNodes.ToUpper
        If txtLocate.Text.Length > 0 And Not txtLocate.Text.Trim.EndsWith(";") Then LeadText &= ";"
        mystart = InStr(LeadText, ";")     '   Check if the Selection has terminator
        If mystart > 0 Then
            Do
                ' InStr is 1-based, so mystart − 1 is the length of the entry before the first
                ' ";".
                SubText = LeadText.Substring(0, mystart - 1)
                If UseExactName Then
                    If thisNode.Text.ToUpper = SubText.ToUpper Then Return True
                    ' Drops the entry just tested from the front, then removes any later
                    ' duplicates. Example: "HR;SALES;HR;" becomes "SALES;HR;" and then "SALES;".
                    If LeadText.IndexOf(SubText & ";") = 0 Then LeadText = LeadText.Substring(SubText.Length + 1)
                    LeadText = LeadText.Replace(";" & SubText & ";", ";")
                Else
                    If thisNode.Text.ToUpper.IndexOf(SubText) > -1 Then Return True
                    ' Removes every occurrence of the tested entry, which also moves the next
                    ' entry to the front.
                    LeadText = LeadText.Replace(SubText & ";", "")
                End If
                mystart = InStr(LeadText, ";")
            Loop While mystart > 0

        End If
        Return False
    End Function

    ''' <summary>
    ''' Visits each root and hands its children to recurseChildren. The root nodes themselves are
    ''' never tested against the selection.
    ''' </summary>
    Private Sub RecurseNodes()
        Dim tn As ADTreeNode
        Dim cnode As ADTreeNode
        For Each tn In AdTreeView1.Nodes()
            If tn.Nodes.Count > 0 Then
                For Each cnode In tn.Nodes
                    recurseChildren(CType(cnode, ADTreeNode))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Depth-first and post-order: children are tested before their parent. Each match expands,
    ''' reveals and either checks or highlights the node and adds one to FilterFound; a non-match
    ''' loses its highlight.
    ''' </summary>
    Private Sub recurseChildren(ByVal tn As ADTreeNode)
        If tn.Nodes.Count > 0 Then
            Dim cnode As ADTreeNode
            For Each cnode In tn.Nodes
                recurseChildren(CType(cnode, ADTreeNode))
            Next
        End If

        If IsInSelection(tn, Me.ckUseExactNames.Checked) Then
            tn.Expand()
            tn.EnsureVisible()

            If CheckFoundNodes Then
                tn.Checked = True
            Else

                tn.BackColor = Color.PaleTurquoise
            End If
            FilterFound += 1 ' increment the Found counter
        Else
            tn.BackColor = Color.Transparent
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the search list from the stored filters: the OU names, then the CN value of each
    ''' group entry in GroupsFilter. Matching nodes are then checked, since CheckFoundNodes is True
    ''' after Load.
    ''' </summary>
    Private Sub CheckTheADSyncSelection()
        If AdTreeView1.Nodes.Count = 0 Then Exit Sub

        Dim LeadText As String = OUFilter
        If LeadText.Length > 0 And Not LeadText.Trim.EndsWith(";") Then LeadText &= ";"

        ' Each CN= value is expected to end at a comma. Example: "CN=Admins,OU=X" gives gst = 1
        ' and nst = 10, so Substring(3, 6) yields "Admins".
        Dim gst As Integer = InStr(GroupsFilter, "CN="), nst As Integer = 0, gText As String = ""
        While gst > 0
            nst = InStr(gst + 1, GroupsFilter, ",")
            gText = GroupsFilter.Substring(gst + 2, nst - gst - 3)
            LeadText &= gText & ";"
            gst = InStr(nst + 1, GroupsFilter, "CN=")
        End While

        LocateNodes = LeadText
        ' With nothing saved, the tree is left untouched.
        If LeadText.Length = 0 Then Exit Sub
        FilterFound = 0             ' Reset the search results.
        AdTreeView1.CollapseAll()
        RecurseNodes()

    End Sub
  
    Private Sub pbResetTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbResetTree.Click
        txtLocate.Text = ""
        OUFilter = ""
        GroupsFilter = ""
        txtGroupsFilterScript.Text = ""
        txtOUsFilterScript.Text = ""
        If AdTreeView1.Nodes.Count = 0 Then Exit Sub

        ' Checking the root first makes the later uncheck a real change. That uncheck cascades
        ' through CheckChildren and clears every node, and DoEvents lets each step's events
        ' finish.
        dontMessage = True
        If Not AdTreeView1.Nodes.Item(0).Checked Then AdTreeView1.Nodes.Item(0).Checked = True
        Application.DoEvents()
        AdTreeView1.Nodes.Item(0).Checked = False
        Application.DoEvents()
        dontMessage = False
    End Sub
    Private Sub ckEnableManualUpdate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckEnableManualUpdate.CheckedChanged
        txtGroupsFilterScript.Enabled = ckEnableManualUpdate.Checked
        Me.ResizeADTree()
    End Sub
    Public Sub ResizeADTree()
        ' Height taken by the controls below the tree: a 50-pixel base plus the status label,
        ' progress bar and checkbox with 10-pixel gaps. Another 20 pixels and the two script boxes
        ' are added when they are shown, or 10 pixels when they are hidden.
        Dim sz As Integer = 50 + Statuslbl.Height + 10 + ProgBar.Height + 10 + ckEnableManualUpdate.Height + 10
        If ckEnableManualUpdate.Checked Then
            txtGroupsFilterScript.Visible = True
            txtOUsFilterScript.Visible = True
            sz += txtGroupsFilterScript.Height + txtOUsFilterScript.Height + 20
        Else
            txtGroupsFilterScript.Visible = False
            txtOUsFilterScript.Visible = False
            sz += 10
        End If
        ' The tree gets whatever height remains, and the controls below are then stacked under it
        ' in order.
        AdTreeView1.Height = Me.Height - sz - AdTreeView1.Location.Y
        Statuslbl.Top = AdTreeView1.Location.Y + AdTreeView1.Height + 10
        ProgBar.Top = Statuslbl.Top + Statuslbl.Height + 10
        ckEnableManualUpdate.Location = New Point(ckEnableManualUpdate.Location.X, ProgBar.Top + ProgBar.Height + 10)
        pbResetTree.Location = New Point(pbResetTree.Location.X, ckEnableManualUpdate.Location.Y)
        If Me.ckEnableManualUpdate.Checked Then
            txtGroupsFilterScript.Location = New Point(ckEnableManualUpdate.Location.X, ckEnableManualUpdate.Location.Y + ckEnableManualUpdate.Height + 10)
            txtOUsFilterScript.Top = txtGroupsFilterScript.Top + txtGroupsFilterScript.Height + 10
        End If
    End Sub
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)

        ' The tab control follows the form with small margins, and the users grid fills the tab
        ' below Label6. The AD tree is then laid out again.
        Me.TabControl1.Size = New Size(Me.Size.Width - 30, Me.Size.Height - 20)
        Me.ADUsersView.Size = New Size(Me.TabControl1.Width - 20, Me.TabControl1.Size.Height - Me.Label6.Top - 60)
        ResizeADTree()
        MyBase.OnResize(e)
    End Sub

    Private Sub DayHour_PD_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DayHour_PD.SelectedIndexChanged
        Dim mynow As Date = Now()
        ' The hour comes from the first two characters of the entry, so "03:00" gives 3, shown in
        ' the local short time format.
        Dim mdate As Date = New Date(mynow.Year, Now.Month, Now.Day, CInt(Val(DayHour_PD.Text.Substring(0, 2))), 0, 0)
        Me.lblTime.Text = mdate.ToShortTimeString
    End Sub
End Class
