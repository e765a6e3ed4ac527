' Runs as a Windows service that periodically copies user accounts from Active Directory into a
' user database reached through an ODBC DSN, and, when the import type is above zero, disables or
' deletes database users that the last pass did not touch. A System.Timers.Timer drives
' everything: MyTimer_Tick either reschedules the timer or calls PerformSyncNow. PerformSyncNow
' checks settings, prepares the shared Validator and admin session, runs ADSync and sets the next
' interval from NextSyncDate. ADSync pulls a filtered DataTable from GetUsers, writes each row
' through cUser and stamps it with a per-pass number; HandleADMissingIDs then treats any user
' without that stamp as gone. Settings live in ADSyncGlobal.MySettings and are reloaded at the
' start of each PerformSyncNow call.
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports CATSERVERDLL2Lib
Imports System.DirectoryServices
Imports System.Timers
Imports System.Data.Odbc
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.IO
Imports System.Text


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Friend Class CATADSync
    Inherits System.ServiceProcess.ServiceBase

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets MyTimer_Tick bind to Elapsed through its Handles clause; the interval is in
    ''' milliseconds and is set in OnStart, SetTimerPeriod and MyTimer_Tick.
    ''' </summary>
    Private WithEvents MyTimer As New System.Timers.Timer

    Dim ADgetVersion As String 'holds the AD current version
    Dim ADErrMessage As String
    ''' <summary>
    ''' These filter flags and ADImportType are copied from settings at the start of ADSync and read
    ''' inside GetUsers, so GetUsers depends on ADSync having run first within the same pass.
    ''' </summary>
    Dim ADEnabledOnly As Boolean
    Dim ADUnlockedOnly As Boolean
    Dim ADImportType As Integer
    Dim StartedTime As Date = Now
    Dim TimeSyncWasDone As Boolean = False

    ''' <summary>
    ''' Bit values of the AD userAccountControl attribute; GetUsers tests only AccountDisabled and
    ''' AccountLockedOut, by AND-ing each with that attribute.
    ''' </summary>
    Public Enum AdsUserFlags As Integer
        Script = &H1
        AccountDisabled = &H2
        HomeDirectoryRequired = &H8
        AccountLockedOut = &H10
        PasswordNotRequired = &H20
        PasswordCannotChange = &H40
        EncryptedTextPasswordAllowed = &H80
        TempDuplicateAccount = &H100
        NormalAccount = &H200
        InterDomainTrustAccount = &H800
        WorkstationTrustAccount = &H1000
        ServerTrustAccount = &H2000
        PasswordDoesNotExpire = &H10000
        MnsLogonAccount = &H20000
        SmartCardRequired = &H40000
        TrustedForDelegation = &H80000
        AccountNotDelegated = &H100000
        UseDesKeyOnly = &H200000
        DontRequirePreauth = &H400000
        PasswordExpired = &H800000
        TrustedToAuthenticateForDelegation = &H1000000
        NoAuthDataRequired = &H2000000
    End Enum

    Public Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    'Service overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        ' Hands the single service instance to the Service Control Manager; ServiceBase.Run blocks
        ' until the service stops.
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ServicesToRun = New System.ServiceProcess.ServiceBase() {New CATADSync}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Service Application Designer
    'NOTE: The following procedure is required by the Service Application Designer
    'It can be modified using the Service Application Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ServiceName = "CATADAutoSync"

    End Sub

    ''' <summary>
    ''' When sync is disabled in settings, OnStart returns before the timer is started, so the
    ''' service keeps running but never syncs until it is restarted with the setting on.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)

        '-----------------------------------------------------------------------

        If ADSyncGlobal.MySettings.ADSyncEnabled = False Then
            EventLog.Source = "CAT AD Sync Service"
            EventLog.WriteEntry("CAT AD Sync Service is not enabled")
            AddToLog("========================================================================", False)
            AddToLog("CAT AD Sync Service is not enabled: " & ADSyncGlobal.MySettings.ADSyncEnabled, False)
            AddToLog("========================================================================", False)
            Exit Sub

        End If
        ' ADFirstSync is raised on every start and cleared only after a completed ADSync pass,
        ' which logs its value.
        ADSyncGlobal.MySettings.ADFirstSync = True

        ' A pending sync-now request makes the first tick fire after one second, otherwise after
        ' one minute; the tick handler then decides whether to sync or wait.
        If ADSyncGlobal.MySettings.ADSyncNow = True Then
            EventLog.Source = "CAT AD Sync Service"
            EventLog.WriteEntry("Request to sync now.")
            AddToLog("========================================================================", False)
            AddToLog("Request to sync now. CAT AD Sync Service version: " & ADSyncGlobal.MySettings.SystemVersion, False)
            AddToLog("========================================================================", False)
            MyTimer.Interval = 1000

        Else
            EventLog.Source = "CAT AD Sync Service"
            EventLog.WriteEntry("Started CAT AD Sync Service version: " & ADSyncGlobal.MySettings.SystemVersion)
            AddToLog("========================================================================", False)
            AddToLog("Started CAT AD Sync Service version: " & ADSyncGlobal.MySettings.SystemVersion, False)
            AddToLog("========================================================================", False)
            MyTimer.Interval = 60000

        End If
        MyTimer.Start()
    End Sub

    ''' <summary>
    ''' Turns a target time into a timer interval. Targets at or before Now are moved one minute
    ''' ahead, which keeps the interval positive, since Timer.Interval rejects zero or negative
    ''' values. Example: a target 90 minutes away gives 5400 seconds, 5,400,000 ms, logged as 90
    ''' minutes.
    ''' </summary>
    Sub SetTimerPeriod(ByVal NextSyncAt As Date)

        If NextSyncAt <= Now Then
            AddToLog("Next Sync interval is set to next minute from now.", True)
            NextSyncAt = DateAdd(DateInterval.Minute, 1, Now)
        End If

        ' Counts whole seconds only, so the tick can land slightly early; callers treat anything
        ' within two minutes of the target as due, which absorbs that.
        Dim IntervalMS As Double = (DateDiff(DateInterval.Second, Now, NextSyncAt, _
                                       FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) * 1000

        AddToLog("Interval is: " & IntervalMS, True)

        Try
            MyTimer.Interval = IntervalMS
        Catch ex As Exception
            AddToLog("Error setting interval. Reason: " & ex.Message, False)
        End Try

        MyTimer.Interval = IntervalMS

        AddToLog("Next Sync interval is in: " & MyTimer.Interval / 60000 & " minutes.", False)
    End Sub

    ''' <summary>
    ''' Only records the stop in the event log and the file log.
    ''' </summary>
    Protected Overrides Sub OnStop()
        EventLog.Source = "CAT AD Sync Service"
        EventLog.WriteEntry("Left CAT AD Sync Service at: " & Now())
        AddToLog("Left CAT AD Sync Service. <<<<<", False)

    End Sub

    ''' <summary>
    ''' Stops the timer first so a long sync can't be entered again by another Elapsed event. The
    ''' Finally restarts it with whatever interval was set meanwhile, so every path, including
    ''' exceptions, keeps the schedule running.
    ''' </summary>
    Private Sub MyTimer_Tick(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles MyTimer.Elapsed

        MyTimer.Stop()
        Try

        ' Uses the stored last-sync time before settings are reloaded; PerformSyncNow reloads them
        ' and repeats the same test, so the two checks can differ if settings changed in between.
        Dim NextSyncAt As Date = NextSyncDate(ADSyncGlobal.MySettings.ADLastSyncDate)

        ' Only reschedules when the target is more than two minutes away, still in the future, and
        ' no sync-now request is pending. Example: a target 45 minutes out sets the interval to
        ' 2700 s and skips the sync. Everything else goes to PerformSyncNow.
        If (Math.Abs(DateDiff(DateInterval.Minute, Now, NextSyncAt, _
           FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) > 2) And Now < NextSyncAt And ADSyncGlobal.MySettings.ADSyncNow = False Then
            MyTimer.Interval = (DateDiff(DateInterval.Second, Now, NextSyncAt, _
                                       FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) * 1000

            AddToLog("Sync Timer interval update. Next sync is at: " & NextSyncAt & " in : " & MyTimer.Interval / 1000 & " seconds", True)
        Else
            AddToLog("About to start Sync.", True)
            PerformSyncNow()
        End If

        GC.Collect()

        Finally
        MyTimer.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Before syncing, each step must pass in turn: reload settings, require the active flag and
    ''' stored credentials, build the Validator with DSN, database type and a validated key, then
    ''' open the admin session. Any failed step logs and returns without calling SetTimerPeriod, so
    ''' the tick handler restarts the timer with its previous interval.
    ''' </summary>
    Public Sub PerformSyncNow()
        'This method starts when the Timer reached its trigerred time. 
        'It will first check if ADSync would like to be active 
        'and then if the time its right to Sync (or due to start immediately) 

        ADSyncGlobal.MySettings.Refresh()
        If ADSyncGlobal.MySettings.ADSyncActive = False Then 'if the user turned the ADSync off
            AddToLog("CAT AD Sync is not active.", False)
            Exit Sub
        End If

        If ADSyncGlobal.MySettings.ADID.Length = 0 Or ADSyncGlobal.MySettings.ADpw.Length = 0 Then
            AddToLog("Missing ADID and/or ADPW. Please enter your AS Sync settings and save again.", False)
            Exit Sub
        End If

        'Set global CAT Server validator class
        ADSyncGlobal.SCV = New CATSERVERDLL2Lib.Validator
        Try
            'The ADSync should be active 
            ADSyncGlobal.SCV.DSN = ADSyncGlobal.MySettings.DefDSN

            ' DBType values other than 0, 1 or 2 leave the Validator's database type at its
            ' default.
            Select Case ADSyncGlobal.MySettings.DBType
                Case 0
                    ADSyncGlobal.SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBType_MSSQL
                Case 1
                    ADSyncGlobal.SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBType_MySQL
                Case 2
                    ADSyncGlobal.SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBType_Oracle
            End Select

            ' The key must validate before it is handed to the Validator. An invalid key ends this
            ' attempt, and the Catch below ends it on any exception from the Validator or the
            ' settings.
            Dim cKey As New clsCATKey
            cKey.CATKey = ADSyncGlobal.MySettings.CompanyCATKey
            If cKey.Validate() = True Then
                ADSyncGlobal.SCV.RegKey = cKey.CATKey
            Else
                AddToLog("CAT Key is invalid: " & ADSyncGlobal.MySettings.CompanyCATKey, False)
                Exit Sub
            End If
            cKey = Nothing

        Catch ex As Exception
            EventLog.Source = "CAT AD Sync Service"
            EventLog.WriteEntry("SCV had an derror: " & ex.Message)
            AddToLog("SCV had an error: " & ex.Message, False)

            Exit Sub
        End Try

        'Next stage - start an Admin session
        'This will create a static object to keep the access and not open and close the dB connection 
        If ADSyncGlobal.StartAdminSession() = False Then
            AddToLog("Admin Session could not start. Sync is not performed. ", False)
            Exit Sub
        End If

        ' Recomputed after the reload so the due test uses the current schedule settings.
        Dim NextSyncAt As Date = NextSyncDate(ADSyncGlobal.MySettings.ADLastSyncDate)

        'Is it time to sync?
        'If it is time (or has to be IMMEDIATE Then sync
        'Else reset the timer

        If (Math.Abs(DateDiff(DateInterval.Minute, Now, NextSyncAt, _
            FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) <= 2) Or Now >= NextSyncAt Or _
            ADSyncGlobal.MySettings.ADSyncNow = True Then


            ' Due when the target is within two minutes either side, already past, or a sync-now
            ' request is pending. NextSyncDate raises past targets to Now, so an overdue schedule
            ' always syncs here.
            AddToLog(vbCrLf & "----------------------------------------------------------------------------------<", False)

            AddToLog("Starting CAT AD Sync. Sync schedule is: " & NextSyncAt.ToLocalTime & " Sync interval: " & MyTimer.Interval, False)
            ADSync()

            EventLog.Source = "CAT AD Sync Service"
            EventLog.WriteEntry("CAT AD Connector Sync Service completed at: " & Now())
            ' A sync-now run does not move ADLastSyncDate, so a manual run leaves the regular
            ' schedule alone. Example: on a 30-minute schedule last run at 10:00, a manual run at
            ' 10:10 still leaves the next run at 10:30.
            If ADSyncGlobal.MySettings.ADSyncNow = False Then ADSyncGlobal.MySettings.ADLastSyncDate = Now

            NextSyncAt = NextSyncDate(ADSyncGlobal.MySettings.ADLastSyncDate)
            AddToLog("Next Sync schedule is: " & NextSyncAt, False)

            ' Cleared after every pass, whether or not ADSync found users, so the next tick
            ' follows the schedule again.
            ADSyncGlobal.MySettings.ADSyncNow = False
            ' Sets the interval that the tick handler's Finally restarts the timer with.
            SetTimerPeriod(NextSyncAt)

        Else
            AddToLog("Not yet time for Sync. Next Sync is: " & NextSyncAt, False)
            SetTimerPeriod(NextSyncAt)
        End If

        'clean up adms object
        ADSyncGlobal.globaladms = Nothing
        ' Together with globaladms on the line above, releases the shared objects at the end of
        ' each attempt that got this far, so the next attempt builds fresh ones.
        ADSyncGlobal.SCV = Nothing

    End Sub

    ''' <summary>
    ''' Computes the next run from the last run according to ADScheduleType. Any result in the past
    ''' is raised to Now, which callers treat as due at once. This includes an unknown schedule
    ''' type, which leaves NextDate at its default minimum value.
    ''' </summary>
    Private Function NextSyncDate(ByVal LastDate As Date) As Date
        Dim NextDate As Date

        Select Case ADSyncGlobal.MySettings.ADScheduleType

            Case 0 'Weekly

                ' DayOfWeek counts Sunday as 0, and ADSyncDay is compared with that numbering.
                ' Example: last run Wednesday (3) with ADSyncDay 1 gives -2; adding 7 gives 5
                ' days, landing on Monday. A same-day target gives 0, which becomes 7, one week
                ' later. The time of day is kept from LastDate.
                Dim myDay As Integer = ADSyncGlobal.MySettings.ADSyncDay - CInt(LastDate.DayOfWeek)

                If myDay <= 0 Then myDay = myDay + 7

                NextDate = DateAdd(DateInterval.Day, myDay, LastDate)

            Case 1 'Daily

                ' The target is today at hour ADSyncTime. If the last run was before today,
                ' today's slot is used, otherwise tomorrow's. Example: ADSyncTime 2, last run
                ' yesterday, now 09:00: today's 02:00 is already past, so the clamp below returns
                ' Now.
                Dim TodayDate As New Date(Now.Year, Now.Month, Now.Day, ADSyncGlobal.MySettings.ADSyncTime, 0, 0)
                If LastDate.Date < TodayDate.Date Then NextDate = TodayDate Else NextDate = DateAdd(DateInterval.Day, 1, TodayDate)

            Case 2 'Hours
                ' Adds one hour more than ADSyncPeriod. Example: period 3 and a last run at 10:00
                ' give 14:00.
                NextDate = DateAdd(DateInterval.Hour, ADSyncGlobal.MySettings.ADSyncPeriod + 1, LastDate)


            Case 3 'Minutes

                ' Example: period 30 after a 10:00 run gives 10:30.
                NextDate = DateAdd(DateInterval.Minute, ADSyncGlobal.MySettings.ADSyncPeriod, LastDate)

        End Select

        If NextDate < Now Then NextDate = Now

        Return NextDate
    End Function

    ''' <summary>
    ''' One sync pass. It fetches the filtered AD users and writes each one through cUser. Then,
    ''' when ADImportType is above zero, it removes or disables users this pass didn't stamp. A
    ''' GetUsers exception or an empty result ends the pass before HandleADMissingIDs, so an empty
    ''' or failed directory read never reaches the disable or delete step.
    ''' </summary>
    Private Sub ADSync()
        'This is the sub that starts the AD Sync process 
        'it will call the GetUsers and import them into the CAT (Add / Enable Trial)
        'it will then disable / mark for delete the Identities that no longer exist on AD 
        '
        ADEnabledOnly = ADSyncGlobal.MySettings.ADSyncEnabledOnly
        ADUnlockedOnly = ADSyncGlobal.MySettings.ADSyncUnLockedOnly
        ADImportType = ADSyncGlobal.MySettings.ADImportType
        AddToLog("Import settings: EnabledOnly: " & ADEnabledOnly & ", UnLockedOnly: " & ADUnlockedOnly & ", ImportType: " & ADImportType & " ADSyncFromLastSync: " & ADSyncGlobal.MySettings.ADSyncFromLastSync, False)
        AddToLog("More settings: ADFirstSync: " & ADSyncGlobal.MySettings.ADFirstSync & ", DeleteMissing: " & ADSyncGlobal.MySettings.ADRemoveMissing & ", ADExtendedLog: " & ADSyncGlobal.MySettings.ADExtendedLog & " ADUseAnotherID: " & ADSyncGlobal.MySettings.ADUseAnotherID & " Sync Now: " & ADSyncGlobal.MySettings.ADSyncNow, False)
        Dim CATIDsTable As New DataTable
        Dim __ADSyncDateTime As Date
        Try
            'Find and import all Identities from AD Let the sub handle all of the LDAP connection and import the users

            CATIDsTable = GetUsers(ADPath:=ADSyncGlobal.MySettings.ADPath.Trim(), GroupsFilter:=ADSyncGlobal.MySettings.ADGroupsFilter, OUFilter:=ADSyncGlobal.MySettings.ADOUFilter)

        Catch ex As Exception
            AddToLog("ADSync error - could not perform GetUsers. Leaving import. " & ex.Message, False)
            Exit Sub
        End Try
        'Cleaning up - we need to disable / delete ids no longer in the AD 

        If IsNothing(CATIDsTable) Then

            AddToLog("ADSync problem - 0 identities were returned. Please check the LDAP connection.", False)
            CATIDsTable.Dispose()
            Exit Sub
        End If

        If CATIDsTable.Rows.Count = 0 Then
            AddToLog("ADSync problem - 0 identities were returned. Please check the LDAP connection.", False)
            CATIDsTable.Dispose()
            Exit Sub
        End If
        'Start a table to hold all of the NEW  Identities 
        Dim IDsCount As Integer = 0
        ' Every user written in this pass gets the same update time.
        __ADSyncDateTime = Now() 'All Activation Identities will have the same update date when the Sync is performed
        Dim theAdminInstallationDate As Date

        ' When the stored installation date isn't a date, a fixed old date is used instead; only
        ' its difference to Now matters below.
        If IsDate(ADSyncGlobal.MySettings.InstallationDate) Then 'the Admin Installation date is automatically entered when installed 
            theAdminInstallationDate = ADSyncGlobal.MySettings.InstallationDate
        Else
            theAdminInstallationDate = DateValue("01/01/2007") 'set it to 2007 
        End If

        ' ICount is the number of minutes since the installation date and serves as this pass's
        ' stamp (ADUpdUID); HandleADMissingIDs treats any user whose stamp differs as missing.
        ' Example: installed at 10:00 and a pass at 12:30 the same day give 150. Two passes within
        ' the same minute get the same stamp.
        Dim ICount As Long = DateDiff(DateInterval.Minute, theAdminInstallationDate, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        For c = 0 To CATIDsTable.Rows.Count - 1
            'Add/Update the Identity 
            Dim __User As New cUser

            ' Users that GetUsers filtered out (wrong OU, disabled, locked or wrong import type)
            ' are never stamped, so HandleADMissingIDs also counts them as missing.
            __User.ADUpdUID = ICount
            __User.ADUpdateDate = __ADSyncDateTime

            ' Concatenating with "" turns DBNull cells into empty strings, which is why every read
            ' from the row ends with & "".
            __User.LoginName = CATIDsTable.Rows(c).Item("UserID") & ""

            ' FullName falls back from DisplayName to GivenName to the login name. Example: no
            ' display name but given name "Ann" yields "Ann".
            __User.FullName = CATIDsTable.Rows(c).Item("UserID") & ""
            Dim theFullName As String = CATIDsTable.Rows(c).Item("DisplayName") & ""

            If theFullName.Length > 0 Then
                __User.FullName = theFullName & ""
            Else
                theFullName = CATIDsTable.Rows(c).Item("GivenName") & ""
                If theFullName.Length > 0 Then _
                            __User.FullName = theFullName & ""
            End If

            __User.Enabled = CATIDsTable.Rows(c).Item("Enabled") & ""
            __User.Email = CATIDsTable.Rows(c).Item("Email") & ""

            __User.CellularNo = CATIDsTable.Rows(c).Item("Mobile") & ""

            __User.OrgUnit = CATIDsTable.Rows(c).Item("OrganizationalUnit") & ""
            __User.ADGroup = CATIDsTable.Rows(c).Item("primaryGroupID") & ""

            __User.Comment = "Imported from Active Directory"
            ' Defaults to level 2 and non-administrator. A numeric level from the row overrides
            ' that, and both 0 and 1 set Administrator.
            __User.UserAuthLevel = 2
            __User.Administrator = False
            'What is considerd to be a "CAT" User:
            'A CAT User is a Member in the AD under the CATUsers Group.
            'He has a Name, Email and a Cellullar Number
            'He is not necessarily active. The Activation indicator is bound to his license. When a trial license is added for the Identity, he becomes activated. 

            If IsNumeric(CATIDsTable.Rows(c).Item("UserAuthLevel")) Then
                __User.UserAuthLevel = CATIDsTable.Rows(c).Item("UserAuthLevel")
                If __User.UserAuthLevel < 2 Then
                    __User.Administrator = True
                End If
            End If

            ' addUser returns 0 on success. A failure is logged and skipped so one bad user
            ' doesn't stop the pass, and only successes are counted.
            If __User.addUser <> 0 Then
                'Add failed. Continue to next ID
                AddToLog("UserID:" & __User.LoginName & " problem adding user: " & __User.ErrorMessage, False)
            Else
                IDsCount += 1
            End If

            __User = Nothing
        Next

        AddToLog(">> " & IDsCount & " Identities were added/updated to CAT Management System.", False)

        ' Import type 0 skips the missing-user step entirely.
        If ADSyncGlobal.MySettings.ADImportType > 0 Then
            AddToLog("Checking for missing Identities to Delete/Disable.", False)
            HandleADMissingIDs(ADUpdUID:=ICount) 'will handle all of the IDs that are not in the AD anymmore 
        End If
        ' Cleared only after a full pass; the early returns above leave it set.
        ADSyncGlobal.MySettings.ADFirstSync = False
        CATIDsTable.Dispose()

    End Sub

    ''' <summary>
    ''' Builds a DataTable of AD users under ADPath that pass the OU, enabled, locked and
    ''' import-type filters. It first maps each group's primaryGroupToken to its name, then runs the
    ''' user search. Each attribute is read with its own fallback, so one missing attribute doesn't
    ''' drop the user. Returns Nothing when no entry could be created, and a table with no rows when
    ''' the group search or the user loop fails.
    ''' </summary>
    Public Function GetUsers(ByVal ADPath As String, Optional ByVal GroupsFilter As String = "", Optional ByVal OUFilter As String = "") As DataTable
        'Return a table with all users 
        '
        Dim TheDirectoryEntry As DirectoryEntry = Nothing
        Try
            ' DirectoryEntry binds lazily, so this rarely throws; a bad path usually shows up at
            ' the first FindAll, whose Catch then returns the empty table.
            TheDirectoryEntry = GetDirectoryEntry(ADPath)
            AddToLog("AD Connector path: " & ADPath & " .Path is OK.", False)

        Catch ex As Exception
            AddToLog("AD Connector path: " & ADPath & " .Failed to open path. Reason: " & ex.Message, False)

        End Try

        AddToLog("Selected Organizational Units: " & OUFilter, False)
        ' Wraps the stored text in an LDAP OR, so several clauses written back to back match when
        ' any one does; IsInOUFilter later searches this wrapped text.
        If OUFilter.Length > 0 Then
            OUFilter = "(|" & OUFilter & ")"
        End If

        If GroupsFilter.Length > 0 Then
            GroupsFilter = "(|" & GroupsFilter & ")"
        End If


        If IsNothing(TheDirectoryEntry) Then
            ADErrMessage = "AD Connector could not find the Active Directory path."
            AddToLog("GetUsers error - Could not find the Active Directory path.", False)
            Return Nothing
        End If
        Dim resTable As New DataTable
        resTable.Columns.Add("UserID")
        resTable.Columns.Add("GivenName")
        resTable.Columns.Add("DisplayName")
        resTable.Columns.Add("Email")
        resTable.Columns.Add("Mobile")
        resTable.Columns.Add("Enabled")
        resTable.Columns.Add("Locked")
        resTable.Columns.Add("Path")
        resTable.Columns.Add("ModifiedDate")
        resTable.Columns.Add("OrganizationalUnit")
        resTable.Columns.Add("CreatedDate")
        resTable.Columns.Add("primaryGroupID")
        resTable.Columns.Add("UserAuthLevel")

        Dim ADSearch As New DirectorySearcher(TheDirectoryEntry)
        Dim searchstring As New System.Text.StringBuilder
        Dim GUIDGroup As New Dictionary(Of Long, String)

        ' Pre-pass over groups with a fixed groupType value, building the token-to-name map used
        ' for primaryGroupID.
        searchstring.Append("(&(objectCategory=Group)(groupType=-2147483646)(name=*))")
        ADSearch.Filter = searchstring.ToString
        Dim res As SearchResultCollection = Nothing
        Try
            res = ADSearch.FindAll
            For Each sr As SearchResult In res
                Dim ClassOfRes As String = ""
                Try
                    ClassOfRes = sr.GetDirectoryEntry.SchemaClassName
                Catch ex As Exception
                    AddToLog("Failed to get the SchemaClassName. Reason: " & ex.Message, False)
                End Try

                ' Only entries whose schema class is Group are mapped. Substring(3) drops the
                ' "CN=" prefix of the entry name, so "CN=Sales" maps to "Sales".
                If (String.Compare(ClassOfRes, "Group", True) = 0) Then
                    'if there is no directoryEntry fail that too and log - actually just ignore
                    Dim ADFlag As Long = GidNum(sr.GetDirectoryEntry())
                    ' A zero token means GidNum failed, and the group is skipped. A duplicate
                    ' token makes Add throw, and the Catch below turns that into returning the
                    ' table with no rows.
                    If ADFlag = 0 Then
                        'Fail.
                    Else
                        'add
                        GUIDGroup.Add(ADFlag, sr.GetDirectoryEntry().Name.Substring(3))
                    End If
                End If
            Next
        Catch ex As Exception
            AddToLog("Failed to get the selected groups. Reason: " & ex.Message, False)
            ADSearch.Dispose()
            ' The table has columns but no rows, which ADSync reports as zero identities.
            Return resTable
        Finally

            If Not IsNothing(res) Then
                res.Dispose()
            End If
        End Try
        ' Empties the builder so it can hold the user filter.
        searchstring.Remove(0, searchstring.Length)
        'Set AD Search filter by dividing between a selective fileter and one searching the entire AD 
        '
        If GroupsFilter.Length = 0 Then
            searchstring.Append("(&(objectCategory=Person)(objectClass=user))")
        Else
            ' With a groups filter, the stored text is used as a String.Format template: any {0}
            ' becomes the last sync time in UTC, in the form ToADDateString produces. A stray
            ' brace makes Format throw outside the Try, and ADSync's Catch then aborts the pass.
            ' Without a groups filter, every user object is searched.
            searchstring.Append(String.Format(GroupsFilter, ToADDateString(ADSyncGlobal.MySettings.ADLastSyncDate.ToUniversalTime)))
        End If
        AddToLog("Filter string: " & searchstring.ToString, False)

        ADSearch.Filter = searchstring.ToString
        ADSearch.SearchScope = SearchScope.Subtree
        ' Requests MemberOf so each search result carries the group DNs used by the auth-level
        ' loop.
        ADSearch.PropertiesToLoad.Add("MemberOf")
        ' Holds the entry currently being processed, first its path and then its name, so the
        ' outer Catch can log which entry failed.
        Dim newUserID As String = "NotYet:"
        'We need to enter a LastSyncTime so we can run the sync only on modified records 

        Dim theLastSyncDate As Date = ADSyncGlobal.MySettings.ADLastSyncDate.ToUniversalTime

        Try
            Dim usersRes As SearchResultCollection = ADSearch.FindAll
            Dim CReturn As Integer = 0

            If (ADSyncGlobal.MySettings.ADExtendedLog = True) Then AddToLog("Filter found: " & usersRes.Count() & " Identities.", False)
            For Each sr As SearchResult In usersRes

                Dim NewRow As DataRow = resTable.NewRow
                Dim de As New DirectoryEntry

                Try
                    ' Reopens each result through GetDirectoryEntry so it uses the same
                    ' credentials as the search root.
                    de = GetDirectoryEntry(sr.Path)
                Catch ex As Exception
                End Try


                newUserID = sr.Path

                Dim userClass As String = ""

                Try
                    userClass = de.Properties("objectCategory").Value
                Catch ex As Exception
                    userClass = ""
                End Try

                Try
                    ' The login name is sAMAccountName, replaced by the part of userPrincipalName
                    ' before '@' whenever that part is non-empty. Any exception here empties the
                    ' name, and the entry is skipped.
                    newUserID = de.Properties("sAMAccountName").Value & ""  'we want to read only the part before the @ sign since we want to keep only the login name and not the email
                    Dim userPrincipalName As String = de.Properties("userPrincipalName").Value & ""
                    userPrincipalName = GetUserName(userPrincipalName)  'get the userName without the @ section 
                    If userPrincipalName.Length > 0 Then newUserID = userPrincipalName

                Catch ex As Exception
                    newUserID = ""
                End Try

                ' Entries without a name, or whose objectCategory DN contains "CN=Group,", are
                ' skipped and never reach the table.
                If newUserID.Length > 0 And InStr(userClass, "CN=Group,") = 0 Then

                    NewRow("UserID") = newUserID

                    'Now when we have the ID (or login name) enter all the OTHER details: 

                    Try
                        NewRow("Path") = sr.Path
                    Catch ex As Exception
                        NewRow("Path") = ""
                    End Try

                    Try
                        NewRow("GivenName") = de.Properties("givenname").Value

                    Catch ex As Exception
                        NewRow("GivenName") = ""

                    End Try

                    Try
                        NewRow("DisplayName") = de.Properties("displayname").Value

                    Catch ex As Exception
                        NewRow("DisplayName") = ""

                    End Try


                    Try
                        NewRow("Email") = de.Properties("mail").Value

                    Catch ex As Exception
                        NewRow("Email") = ""

                    End Try


                    Try
                        NewRow("Mobile") = CATUtilities.clsGlobals.fixMobileNumber(de.Properties("Mobile").Value & "")

                    Catch ex As Exception
                        NewRow("Mobile") = ""
                    End Try

                    Dim OUFullName As String
                    Try
                        'Get Organizational Unit Name 
                        If InStr(de.Path, "OU=") > 0 Then
                            OUFullName = Mid(de.Path, InStr(de.Path, "OU=") + 3)
                            OUFullName = Mid(OUFullName, 1, InStr(OUFullName, ",") - 1)
                            NewRow("OrganizationalUnit") = OUFullName & ""
                        Else
                            NewRow("OrganizationalUnit") = ""
                        End If

                    Catch ex As Exception
                        NewRow("OrganizationalUnit") = ""

                    End Try

                    Dim UserFlags As Integer = 0
                    Try
                        ' A missing or unreadable value gives 0, which leaves the account enabled
                        ' and unlocked.
                        UserFlags = de.Properties("userAccountControl").Value
                    Catch ex As Exception
                        UserFlags = 0
                    End Try
                    Dim Enabled As Boolean
                    Dim Locked As Boolean = False

                    Enabled = True
                    Try
                        ' Example: flags 0x202 (NormalAccount plus AccountDisabled) set Enabled to
                        ' False.
                        If Convert.ToBoolean(UserFlags And AdsUserFlags.AccountDisabled) Then
                            Enabled = False
                        End If
                    Catch ex As Exception
                        'leave as is
                    End Try

                    Try
                        If Convert.ToBoolean(UserFlags And AdsUserFlags.AccountLockedOut) Then
                            Locked = True
                        End If
                    Catch ex As Exception
                        'leave as is
                    End Try


                    NewRow("Enabled") = Enabled
                    NewRow("Locked") = Locked

                    Dim theModifiedDate As Date
                    Try
                        ' Missing whenChanged or whenCreated values fall back to a fixed old date,
                        ' so a missing whenCreated never makes IsUserNew return 2.
                        NewRow("ModifiedDate") = CATUtilities.clsGlobals.ADTime(de.Properties("whenChanged").Value)
                        theModifiedDate = CATUtilities.clsGlobals.ADTime(de.Properties("whenChanged").Value)

                    Catch ex As Exception
                        NewRow("ModifiedDate") = DateValue("01/01/2000")
                        theModifiedDate = DateValue("01/01/2000")

                    End Try

                    Try
                        NewRow("CreatedDate") = CATUtilities.clsGlobals.ADTime(de.Properties("whenCreated").Value)
                    Catch ex As Exception
                        NewRow("CreatedDate") = DateValue("01/01/2000")
                    End Try

                    Try
                        ' The primaryGroupID token is looked up in the map built by the group
                        ' pre-pass. An unknown token throws and leaves the column empty; the
                        ' group-filter match below may still fill it.
                        NewRow("primaryGroupID") = GUIDGroup(de.Properties("primaryGroupID").Value)

                    Catch ex As Exception

                        NewRow("primaryGroupID") = ""
                        If ADSyncGlobal.MySettings.ADExtendedLog = True Then AddToLog("Could not identify Primary Group. Message: " & ex.Message(), False)

                    End Try

                    NewRow("UserAuthLevel") = 2  'default is Support 
                    Dim userAuthLevel As Integer

                    Try
                        ' Each MemberOf DN is cut to its first component and stripped of "CN=",
                        ' then compared case-insensitively: CATADMINISTRATORS gives 0, CATSUPPORT
                        ' gives 1, and any other group leaves the default 2. The last matching
                        ' group wins, so a user in both ends with whichever comes later in
                        ' MemberOf.
                        userAuthLevel = sr.Properties("MemberOf").Count()

                        'check to see if the ADPrimaryGroup is defined 

                        Dim PrimaryGroupDefined As Boolean = False

                        If userAuthLevel > 0 Then
                            For aLevel = 0 To userAuthLevel - 1
                                Dim groupName As String = (sr.Properties("MemberOf")(aLevel))
                                groupName = groupName.Substring(0, groupName.IndexOf(",", 0))
                                groupName = groupName.Replace("CN=", "")
                                groupName = groupName.Trim()

                                Select Case groupName.ToUpper()
                                    Case "CATADMINISTRATORS"
                                        NewRow("UserAuthLevel") = 0
                                    Case "CATSUPPORT"
                                        NewRow("UserAuthLevel") = 1
                                End Select
                                'if the primary group ID is not yet assigned - we try and see if the group that we scan currently is in the CAT GRoup 
                                If GroupsFilter.Length > 0 Then
                                    If (PrimaryGroupDefined = False) Then
                                        ' With a groups filter, the first member group whose
                                        ' "CN=name" appears in the filter text (case-sensitive)
                                        ' replaces primaryGroupID with that group's name.
                                        If InStr(GroupsFilter, "CN=" & groupName, CompareMethod.Binary) > 0 Then
                                            NewRow("primaryGroupID") = groupName
                                            PrimaryGroupDefined = True
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    Catch ex As Exception
                        If (ADSyncGlobal.MySettings.ADExtendedLog = True) Then _
                             AddToLog("Could not list Membership Of Groups. Message: " & ex.Message(), False)
                    End Try

                    Dim SearchInOU As Boolean = True
                    Dim NotImportedMSG As String = ""
                    If ADSyncGlobal.MySettings.ADExtendedLog = True Then
                        AddToLog(">> GetUsers: " & NewRow("UserID") & " MDate: " & NewRow("ModifiedDate"), False)
                    End If

                    ' Unchanged users are only logged here, not excluded, so every matching user
                    ' is written again on each pass.
                    If theModifiedDate < theLastSyncDate Then
                        If (ADSyncGlobal.MySettings.ADExtendedLog = True) Then AddToLog("Identity: " & newUserID _
                                                                               & " did not change since last sync: " & ADSyncGlobal.MySettings.ADLastSyncDate.ToUniversalTime, False)
                    End If
                    'Here we have the OUPathName filter. We need to get the OU part of the entry path

                    If OUFilter.Length > 0 And SearchInOU = True Then
                        ' The filters apply in order: OU, enabled, unlocked, import type. The
                        ' first one that fails sets the logged reason, and SearchInOU then skips
                        ' the later ones.
                        If IsInOUFilter(OUFilter, de.Path) = False Then
                            SearchInOU = False
                            NotImportedMSG = "Identity is Not in list of OUs"
                        End If
                    End If

                    If ADEnabledOnly = True And SearchInOU = True Then
                        If Enabled = False Then
                            NotImportedMSG = "ADEnabledOnly is selected and identity does not match criteria"
                            SearchInOU = False
                        End If
                    End If


                    If ADUnlockedOnly = True And SearchInOU = True Then
                        If Locked = True Then 'if Locked is True Then Do Not Support this ID; if it is locked we will NOT add it
                            NotImportedMSG = "ADUnLockedOnly is selected and identity does not match criteria"
                            SearchInOU = False
                        End If
                    End If


                    If SearchInOU = True Then
                        'Now we can check if we want to add modifed user or new users
                        Dim userExist As Integer = IsUserNew(NewRow("UserID"), NewRow("CreatedDate"))
                        ' IsUserNew returns 0 for unknown logins, 1 for known ones, 2 when AD's
                        ' creation date is later than the database's, and 99 on error. On 99 the
                        ' import-type test is skipped and the user is kept. Type 0 keeps only 0,
                        ' type 1 keeps only 1, and any other type keeps all.
                        If userExist <> 99 Then 'if userExists=99 we had an error
                            Select Case ADImportType
                                Case 0
                                    If userExist <> 0 Then
                                        NotImportedMSG = "ADImportType only NEW is selected and identity does not match criteria"
                                        SearchInOU = False
                                    End If
                                Case 1
                                    If userExist = 0 Then
                                        NotImportedMSG = "ADImportType only EXISTING is selected and identity does not match criteria"
                                        SearchInOU = False
                                    End If
                                    If userExist = 2 Then
                                        SearchInOU = False
                                        NotImportedMSG = "ADImportType only EXISTING is selected and identity does seems to be new. The AD Creation date is later the the CAT Creation Date."
                                    End If

                                Case Else
                                    'importing everything 
                            End Select
                        End If

                    End If
                    If (ADSyncGlobal.MySettings.ADExtendedLog = True) And (NotImportedMSG.Length > 0) Then AddToLog("Identity: " & newUserID & " is not added due to: " & NotImportedMSG, False)
                    If SearchInOU = True Then
                        If (ADSyncGlobal.MySettings.ADExtendedLog = True) Then AddToLog("User: " & newUserID & " is added to AD Import Identities list.", False)
                        resTable.Rows.Add(NewRow)
                        CReturn += 1
                    End If

                    de.Close()
                End If
                ' Disposed for every result, including entries that were skipped.
                de.Dispose()
            Next
            AddToLog("AD Connector found: " & CReturn & " AD Identities to import.", False)
            usersRes.Dispose()

        Catch ex As Exception
            AddToLog("GetUsers error: " & newUserID & " . Reason: " & ex.Message, False)
            ' Any exception in the loop discards the rows already collected, so a partial read
            ' looks empty to ADSync and the missing-user step is skipped.
            resTable.Clear()

        Finally
            If Not IsNothing(TheDirectoryEntry) Then
                TheDirectoryEntry.Close()
                TheDirectoryEntry.Dispose()
            End If

            If Not IsNothing(ADSearch) Then
                ADSearch.Dispose()
            End If


        End Try

        Return resTable

    End Function

    ''' <summary>
    ''' Walks every "OU=" component of the path, innermost first, and returns True as soon as one
    ''' name appears anywhere in the filter text, compared in upper case. Example: for
    ''' "CN=Ann,OU=Sales,OU=East,DC=x" with a filter naming only East, Sales fails and East matches.
    ''' Because the test is a substring search, an OU name contained anywhere in the filter text
    ''' also counts.
    ''' </summary>
    Function IsInOUFilter(ByVal OUFilter As String, ByVal Path As String) As Boolean
        'This method returns true if the Identity is in one of the Organizational Units
        'that are selecfted for import 

        Dim CurrentOU As String = ""
        Dim i As Integer = 0
        Dim Ret As Boolean = False
        i = InStr(i + 1, Path, "OU=")

        Do While i > 0
            CurrentOU = Mid(Path, InStr(i, Path, "OU=") + 3)
            CurrentOU = Mid(CurrentOU, 1, InStr(CurrentOU, ",") - 1)
            If InStr(OUFilter.ToUpper, CurrentOU.ToUpper(), CompareMethod.Binary) > 0 Then
                Ret = True
                Exit Do
            End If
            ' The next search starts one character past the current match, so each "OU=" is
            ' visited once.
            i = InStr(i + 1, Path, "OU=")
        Loop

        Return Ret

    End Function

    ''' <summary>
    ''' Creates an entry for the path without binding it. With ADUseAnotherID it carries the stored
    ''' user and password; otherwise it requests Secure authentication under the service's own
    ''' identity. Every directory access in this class goes through here.
    ''' </summary>
    Function GetDirectoryEntry(ByVal uPath As String) As DirectoryEntry

        Dim rDirectoryEntry As New DirectoryEntry()
        rDirectoryEntry.Path = uPath
        If ADSyncGlobal.MySettings.ADUseAnotherID = True Then
            rDirectoryEntry.Password = ADSyncGlobal.MySettings.ADPassword
            rDirectoryEntry.Username = ADSyncGlobal.MySettings.ADUserID
        Else
            rDirectoryEntry.AuthenticationType = AuthenticationTypes.Secure
        End If

        Return rDirectoryEntry

    End Function

    ''' <summary>
    ''' Formats a time as AD generalized time: four-digit year, two-digit month and day, 24-hour
    ''' hour and minute, then "00.0Z" with seconds fixed at zero. The "Z" assumes the caller already
    ''' converted to UTC. Example: month 3, day 7, 14:05 gives the year followed by "0307140500.0Z".
    ''' </summary>
    Public Function ToADDateString(ByVal date_Renamed As DateTime) As String
        Dim Year As String = date_Renamed.Year.ToString
        Dim Month As Integer = date_Renamed.Month
        Dim Day As Integer = date_Renamed.Day()
        Dim rTime As TimeSpan = date_Renamed.TimeOfDay
        Dim retDate As New System.Text.StringBuilder
        Try
            retDate.Append(Year)
            If Month < 10 Then retDate.Append("0")
            retDate.Append(Month.ToString)
            If Day < 10 Then retDate.Append("0")
            retDate.Append(Day.ToString)
            retDate.Append(Format(date_Renamed, "HHmm"))
            retDate.Append("00.0Z")
        Catch ex As Exception
            AddToLog("ToADDateString error: " & ex.Message, False)
        End Try

        Return retDate.ToString

    End Function

    ''' <summary>
    ''' Looks up the login name in Users with a parameterized ODBC query on a new connection per
    ''' call, so GetUsers opens one connection per candidate user. Returns 0 when no row is found, 1
    ''' when one is, 2 when it is found and AD's creation time is later than the stored
    ''' CreationDate, and 99 on any error.
    ''' </summary>
    Function IsUserNew(ByVal UID As String, ByVal ADCreatedDate As Date) As Integer
        'There are three optioins: the Identity has never existed (the CAT Creation Date is empty or null).
        'The Identity EXISTS (the CAT "Creation Date" contains a date) ()
        'The Identity is BOGUS - we want to identify it so we can delete it manually later on

        Dim ret As Integer = 0
        Dim CATCreationDate As Date
        Dim fconnect As String = "DSN=" & ADSyncGlobal.MySettings.DefDSN
        Dim Adoconn As New OdbcConnection(fconnect)
        Dim theCommand As New OdbcCommand("SELECT Users.CreationDate FROM Users WHERE LoginName = ?")
        theCommand.Parameters.AddWithValue("@LoginName", If(UID, ""))

        Try

            theCommand.Connection = Adoconn
            Adoconn.Open()
            Dim aReader As OdbcDataReader = theCommand.ExecuteReader()
            If aReader.Read Then
                CATCreationDate = aReader.GetDateTime(0)
                ret = 1 'ID exists in the CAT
            End If
            aReader.Close()

            theCommand.Connection.Close()

            Adoconn.Close()

            If (ret = 1) Then
                If ADCreatedDate > CATCreationDate Then ret = 2
            End If


        Catch ex As Exception
            AddToLog("Problem disbaling AD missing IDs. Reason: " & ex.Message, False)
            ret = 99

        Finally
            theCommand.Dispose()
            Adoconn.Dispose()
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Selects every user except 'root' whose ADUpdUID differs from this pass's stamp, and deletes
    ''' or disables each according to ADRemoveMissing. Example: with stamp 150, users stamped 150
    ''' are kept and a user stamped 90 is handled. cUser reports failure only through ErrorMessage.
    ''' </summary>
    Private Sub HandleADMissingIDs(ByVal ADUpdUID As Long)
        'This Sub Handles the Translation and handle a missing AD ID 
        'The ADUpdUID is the ID of the last Sync. Any user not having this UID (in table Users) is not last synced and not in the AD anymore
        'all Missing AD logins will be disabled or deleted. 

        Dim fconnect As String = "DSN=" & ADSyncGlobal.MySettings.DefDSN
        Dim Adoconn As New OdbcConnection(fconnect)
        Dim IDsDeletedCounter As Integer = 0
        Dim AReader As OdbcDataReader = Nothing

        Try
            Dim Acom As New OdbcCommand
            Acom.Connection = Adoconn
            Adoconn.Open()
            ' The stamp is a Long written into the SQL text rather than passed as a parameter.
            Dim theSQLString As String = "SELECT UserID, LoginName FROM Users WHERE LoginName <> 'root' AND  ADUpdUID <> " & ADUpdUID
            Acom.CommandText = theSQLString
            AReader = Acom.ExecuteReader

            While AReader.Read

                Dim LastLine As String = ""

                Dim MissingUser As New cUser
                MissingUser.UserID = AReader.GetInt32(0)
                MissingUser.LoginName = AReader.GetValue(1).ToString
                If ADSyncGlobal.MySettings.ADRemoveMissing = True Then
                    MissingUser.DeleteUser()
                    LastLine = "Deleted"

                Else
                    MissingUser.DisableIdentity()
                    LastLine = "Disabled"
                End If

                ' An empty ErrorMessage counts as success and is added to the total logged below.
                If MissingUser.ErrorMessage.Length = 0 Then
                    IDsDeletedCounter += 1
                    If ADSyncGlobal.MySettings.ADExtendedLog = True Then AddToLog(Now() & LastLine & " Identity: " & AReader.GetInt32(0) & " " & AReader.GetValue(1).ToString, False)
                    'Log the fact 
                Else
                    If (ADSyncGlobal.MySettings.ADExtendedLog = True) Then AddToLog("Failed to " & LastLine & " Identity: " & AReader.GetInt32(0) & " Error: " & MissingUser.ErrorMessage, False)
                End If

            End While

            AReader.Close()
            Acom.Connection.Close()
            Acom.Dispose()
            Adoconn.Close()
            Adoconn.Dispose()
            If (ADSyncGlobal.MySettings.ADRemoveMissing = True) Then AddToLog(">> " & IDsDeletedCounter & " Identities were Deleted.", False)
            If (ADSyncGlobal.MySettings.ADRemoveMissing <> True) Then AddToLog(">> " & IDsDeletedCounter & " Identities were Disabled.", False)

        Catch ex As Exception
            AddToLog("Problem Deleting AD missing IDs. Reason: " & ex.Message, False)
        Finally
            If Not IsNothing(AReader) Then AReader.Dispose()
            Adoconn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' primaryGroupToken is a constructed attribute that isn't loaded by default, so it is fetched
    ''' explicitly with RefreshCache. Any failure returns 0, which GetUsers treats as having no
    ''' token.
    ''' </summary>
    Private Function GidNum(ByVal de As DirectoryEntry) As Long
        Dim ret As Long
        Dim properties() As String = New String() {"primaryGroupToken"}
        Try
            de.RefreshCache(properties)
            ret = de.Properties("primaryGroupToken").Value
        Catch ex As Exception
            ret = 0
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Searches under ADPath for a user object by sAMAccountName, escaping the name first. Returns
    ''' 0 when there is no match, 1 when there is at least one, and 99 on error.
    ''' </summary>
    Public Function UserExists(ByVal UserName As String, ByVal ADPath As String) As Integer
        'Return the UserID of the user if the user is an AD User
        Dim TheDirectoryEntry As DirectoryEntry = GetDirectoryEntry(ADPath)
        Dim ADSearch As DirectorySearcher
        Dim Ret As Integer = 0 ' Else return 0
        If IsNothing(TheDirectoryEntry) Then
            ADErrMessage = " Checking if user exists. Could not find the Active Directory path."
            AddToLog("Checking if user exists. Could not find the Active Directory path.", False)
            Ret = 0
            Ret = 99

        Else
            ADSearch = New DirectorySearcher()
            Try
                ADSearch.SearchRoot = TheDirectoryEntry
                ADSearch.Filter = "(&(objectCategory=person)(objectClass=user)(sAMAccountName=" & EscapeLdapFilterValue(UserName) & "))"
                Dim res As SearchResultCollection = ADSearch.FindAll

                If res.Count = 0 Then
                    TheDirectoryEntry.Dispose()
                    ADSearch.Dispose()
                    Return 0

                Else 'We have a winner - pick the first one. 
                    TheDirectoryEntry.Dispose()
                    ADSearch.Dispose()

                    Ret = 1

                End If

            Catch ex As Exception
                AddToLog("Problem in UserExists. Returning 99. Reason: " & ex.Message, False)
                Ret = 99
            End Try
        End If
        Return Ret

    End Function

    Private Function EscapeLdapFilterValue(ByVal Value As String) As String
        'Escape the characters that have a meaning in an LDAP filter
        If Value Is Nothing Then Return Value
        ' Backslash is replaced first so the backslashes added by later replacements aren't
        ' escaped again. Example: "a*b" becomes "a\2ab". Nothing is returned unchanged.
        Return Value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
    End Function

    ''' <summary>
    ''' Returns the text before the first '@', the whole string when there is no '@', and "" for
    ''' Nothing or empty input. InStr is one-based, hence the minus one: an '@' at position 4 keeps
    ''' three characters.
    ''' </summary>
    Public Function GetUserName(ByVal Email As String) As String
        'Return the EMail section before the @ sign 
        'If the email is empty return an empty string

        If IsNothing(Email) OrElse Email.Length = 0 Then
            Return ""
        Else
            Dim AtSymbolLoc As Integer = InStr(Email, "@", CompareMethod.Binary)
            If AtSymbolLoc = 0 Then
                Return Email
            Else
                Return Email.Substring(0, AtSymbolLoc - 1)
            End If

        End If

    End Function

End Class
