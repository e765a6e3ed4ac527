' Hosts the management console: a navigation tree on the left and a single panel on the right that
' shows one user control at a time for the selected tree node. Startup in MainForm_Load resets
' shared state, reads the command line, checks the database through SCV and the license key
' through clsCATKey, and prunes tree branches by installation state, edition and admin level. It
' then asks for a login when a password is stored. Selecting a node runs AppTree_AfterSelect,
' which clears the panel, hides non-permanent toolbar buttons and gates the choice. It then starts
' an external program, fills shared report or export values, or calls LoadPanel. LoadPanel adds
' the control, re-shows the toolbar buttons it uses and records it in currPanel1Control, through
' which the toolbar and menu handlers call panel methods by name.
Imports CATUtilities.Utility

Public Class frmMainForm

    ''' <summary>
    ''' Late-bound reference to the control LoadPanel last put into MyPanel. Because it is typed
    ''' Object, calls such as LocateUser or DeployUsers are resolved by name at run time on whatever
    ''' control is current, so the same handler reaches a different control's method depending on
    ''' the selected node.
    ''' </summary>
    Dim currPanel1Control As Object
    ''' <summary>
    ''' All command-line arguments, each preceded by a space, built in MainForm_Load and searched by
    ''' PrsCom; for arguments DM=1 and X=2 it holds " DM=1 X=2".
    ''' </summary>
    Dim Command As String = ""

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for each selection in the tree, including selections made in code by assigning
    ''' AppTree.SelectedNode, which re-enters this handler. The node's Name drives everything: first
    ''' a gate for uninitialized or SMB systems, then one dispatch that loads a panel, launches a
    ''' program, opens a dialog or prepares shared report and export values.
    ''' </summary>
    Friend Sub AppTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles AppTree.AfterSelect
        AddToLog("AppTree_AfterSelect: " + e.Node.Name, "DEBUG")
        ' The panel is emptied first so that the control LoadPanel adds becomes item 0, which
        ' LoadPanel, MainForm_Resize and the toolbar handlers all treat as the current control.
        ' Nodes that launch a program or dialog leave the panel empty.
        MyPanel.Controls.Clear()
        ' Hides each toolbar item whose Tag is not "A"; items tagged "A" stay visible for every
        ' node, and LoadPanel switches back on the few a given panel needs, such as Locate and
        ' ResetSelection for the logs.
        For Each It As Object In ToolStrip1.Items
            If It.Tag <> "A" Then It.Visible = False

        Next
        ' CurrNode is a shared value set before any gating, so it holds the selected node even
        ' when the handler exits early below.
        CurrNode = e.Node

        'If System is not Initialized allow only the initialize options.
        If Not SystemIsInitialized Then
            ' Before initialization only the listed installation nodes and About pass; their empty
            ' cases drop out of this Select to the main dispatch below. Any other name closes the
            ' splash, warns, and moves the selection to CompanyDetails; that assignment raises
            ' this handler again for CompanyDetails, which loads its panel, and Exit Sub then ends
            ' the outer call.
            Select Case e.Node.Name
                Case "CompanyDetails"
                Case "SelectDSN"
                Case "initCAT"
                Case "adminPW"
                Case "ResetInst"
                Case "About"
                Case Else
                    CatSplashScreen.CloseMe()
                    ' Pending window messages are processed so the splash closes before the modal
                    ' message box blocks the thread.
                    Application.DoEvents()
                    MsgBox("Please finish the installation first.", MsgBoxStyle.Exclamation, "Initiation Message")
                    AppTree.SelectedNode = AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("InstProcess").Nodes("CompanyDetails")
                    Exit Sub
            End Select
        Else
            'Check sms\smb
            If MySettings.SystemType = "SMB" Then
                ' In the SMB edition the listed nodes are refused: each case jumps to the SMBMsg
                ' label placed inside the UsersImportAD case, so all eight share one message and
                ' Exit Sub, and nothing is loaded. Any other node continues to the dispatch.
                Select Case e.Node.Name
                    Case "rptEventsByDate"
                        GoTo SMBMsg
                    Case "rptLogonsDistByHoursHist"
                        GoTo SMBMsg
                    Case "rptUsersList" 'SMB
                        GoTo SMBMsg
                    Case "ExpUsers" 'SMB
                        GoTo SMBMsg
                    Case "ExpLogons" 'SMB
                        GoTo SMBMsg
                    Case "ExpEvents" 'SMB
                        GoTo SMBMsg
                    Case "ADConfigureAutoSync" 'SMB
                        GoTo SMBMsg
                    Case "UsersImportAD" 'SMB
SMBMsg:                 MsgBox("The SMB version does not include this option.", MsgBoxStyle.Exclamation, "SMB Version")
                        Exit Sub
                End Select
            End If
        End If
        ' Main dispatch by node name. Most cases pass the same name to LoadPanel, which needs a
        ' matching case of its own or it shows the PleaseMakeASelection placeholder; names with no
        ' case here reach Case Else and show that placeholder too.
        Select Case e.Node.Name
            Case "CompanyDetails"
                LoadPanel(e.Node.Name)

            Case "SelectDSN"
                LoadPanel(e.Node.Name)
            Case "DefDSN"
                ' Starts the Windows ODBC administrator from its fixed system32 path so a data
                ' source can be defined; the main panel stays empty.
                Dim P1 As New Process
                P1.StartInfo.FileName = "C:\WINDOWS\system32\odbcad32.exe"
                P1.Start()

            Case "initCAT"
                LoadPanel(e.Node.Name)
            Case "ADAuthentication"
                LoadPanel(e.Node.Name)
            Case "ADConfigureAutoSync"
                LoadPanel(e.Node.Name)
            Case "ConfigureWebServices"
                LoadPanel(e.Node.Name)
            Case "ConfigureSendingSMS"
                LoadPanel(e.Node.Name)
            Case "ConfigureSendingEmails"
                LoadPanel(e.Node.Name)
            Case "ConfigureSendingOTP"
                LoadPanel(e.Node.Name)
            Case "ConfigureUsingASP"
                LoadPanel(e.Node.Name)
            Case "ConfigureCATDeployment"
                LoadPanel(e.Node.Name)
            Case "adminPW"
                LoadPanel(e.Node.Name)
            Case "ResetInst"
                LoadPanel(e.Node.Name)
            Case "currentSetUp"
                LoadPanel(e.Node.Name)

            Case "StartMonitor"
                ' Only one monitor instance is allowed: if a CATMonitor.exe process is already
                ' running, the user is told and nothing is started.
                If ProcessIsActive("CATMonitor.exe") Then
                    MsgBox("CAT Monitor is already open.", MsgBoxStyle.Information, "CAT Monitor")
                    Exit Sub
                Else
                    ' The monitor is expected beside this program's executable. The existence
                    ' check uses the full path, while the start uses the bare file name with the
                    ' working directory set to that same folder.
                    If IO.File.Exists(Application.StartupPath + "\CATMonitor.exe") Then
                        Dim CATMonitorProc As New Process
                        Try
                            CATMonitorProc.StartInfo.FileName = "CATMonitor.exe"
                            CATMonitorProc.StartInfo.WorkingDirectory = Application.StartupPath
                            CATMonitorProc.Start()
                        Catch ex As Exception
                            AddToLog("Could not start the CAT Monitor. Err: " + ex.Message, "DEBUG")
                            MsgBox("Could not start the CAT Monitor. Err: " + ex.Message, MsgBoxStyle.Information, "CAT Monitor")
                            Exit Sub
                        End Try
                    Else
                        AddToLog("Could not find the CAT Monitor at: " + Application.StartupPath, "DEBUG")
                        MsgBox("Could not find the CAT Monitor at: " + Application.StartupPath, MsgBoxStyle.Information, "CAT Monitor")
                        Exit Sub
                    End If
                End If
            Case "UsersImportCSV"
                LoadPanel(e.Node.Name)
            Case "UsersImportAD"
                LoadPanel(e.Node.Name)

            Case "ListUsers"
                LoadPanel(e.Node.Name)
            Case "UserOTPDetails"
                LoadPanel(e.Node.Name)
            Case "DeployedIdentitiesDetails"
                LoadPanel(e.Node.Name)

            Case "eventsLog"
                LoadPanel(e.Node.Name)
            Case "logonsLog"
                LoadPanel(e.Node.Name)
            Case "WebServicesLog"
                LoadPanel(e.Node.Name)
            Case "ExpUsers"
                ' Export nodes do not open a panel of their own. They fill the shared Curr* values
                ' with the query, a display name, the table to filter and lists of selectable,
                ' combo and list fields, then all load the common ExportFile panel. Each non-empty
                ' list ends with a comma, and an empty string means no fields of that kind.
                CurrReportSQL = "SELECT UserID, LoginName, FullName, CreationDate, Enabled, ExpirationDate, " + _
                    "Email, Comment, Administrator,Creator,SMSEnabled, SMSNumber, CellularNo, CellularType, " + _
                     "OrgUnit FROM Users"
                CurrExportTable = "Users Table"
                CurrSelectionTable = "Users"
                CurrSelectionFields = "LoginName,FullName,CreationDate,ExpirationDate,Enabled,Email,Comment,Administrator,SMSEnabled,SMSNumber,CellularNo,CellularType,OrgUnit,"
                CurrSelectionCombos = "CellularType,"
                CurrSelectionLists = "OrgUnit,"
                LoadPanel("ExportFile")

            Case "EventsManagement"
                LoadPanel(e.Node.Name)
            Case "ExpLogons"
                CurrReportSQL = "SELECT * FROM QLogons"
                CurrExportTable = "Logons Events"
                CurrSelectionTable = "QLogons"
                CurrSelectionFields = "Date,LoginName,FullName,UserAgent,RemoteAddress,"
                CurrSelectionCombos = ""
                CurrSelectionLists = ""
                LoadPanel("ExportFile")
            Case "ExpEvents"
                CurrReportSQL = "SELECT * FROM QEventsLog"
                CurrExportTable = "Events List"
                CurrSelectionTable = "QEventsLog"
                CurrSelectionFields = "Date,LoginName,FullName,EventID,Description,Comment,"
                CurrSelectionCombos = ""
                CurrSelectionLists = "Description,Comment,"
                LoadPanel("ExportFile")


            ' Report nodes set the shared report values (the .rdlc file name, query, title and
            ' selection lists) before creating frmViewReportForm, so they are already assigned
            ' when that form is constructed and shown. The main panel then shows the Report
            ' placeholder control; an error while creating or showing the form goes to a message
            ' box and the placeholder is still loaded.
            Case "rptEventsList"
                CurrReport = "rptEventsList.rdlc"
                CurrReportSQL = "SELECT Date,  LoginName, FullName, Description, Comment FROM AllEventsLog"
                CurrReportTitle = "CAT All Events List"
                CurrReportEnableSelection = True
                CurrSelectionTable = "AllEventsLog"
                CurrSelectionFields = "Date, LoginName, FullName, Description, Comment,"
                CurrSelectionCombos = "FullName,"
                CurrSelectionLists = "Description,"
                Try
                    Dim ReportViewersForm1 As New frmViewReportForm()
                    ReportViewersForm1.Show()

                Catch ex As Exception
                    MsgBox("Problem displaying report. Reason: " & ex.Message)
                End Try
                LoadPanel("Report")

            ' Same sequence as rptEventsList, over the Users table, with CellularType offered as a
            ' combo and OrgUnit as a list for selection.
            Case "rptUsersList"
                CurrReport = "rptUsersList.rdlc"
                CurrReportSQL = "SELECT UserID, LoginName, FullName, CreationDate, Enabled, ExpirationDate, " + _
                    "Email, Comment, Administrator,Creator,SMSEnabled, SMSNumber, CellularNo, CellularType, " + _
                     "OrgUnit FROM Users"
                CurrReportTitle = "CAT Registered Users List"
                CurrReportEnableSelection = True
                CurrSelectionTable = "Users"
                CurrSelectionFields = "LoginName,FullName,CreationDate,ExpirationDate,Enabled,Email,Comment,Administrator,SMSEnabled,SMSNumber,CellularNo,CellularType,OrgUnit, ADGroup,"
                CurrSelectionCombos = "CellularType,"
                CurrSelectionLists = "OrgUnit,"
                Try
                    Dim ReportViewersForm2 As New frmViewReportForm()
                    ReportViewersForm2.Show()

                Catch ex As Exception
                    MsgBox("Problem displaying report. Reason: " & ex.Message)
                End Try
                LoadPanel("Report")

            ' Same sequence over QLogons, with no combo or list fields.
            Case "rptLogonsDistByHoursHist"
                CurrReport = "rptLogonsDistByHoursHist.rdlc"
                CurrReportSQL = "select * from QLogons;"
                CurrReportTitle = "CAT Logons By Hours"
                CurrReportEnableSelection = True
                CurrSelectionTable = "QLogons"
                CurrSelectionFields = "Date,LoginName,FullName,UserAgent,RemoteAddress,"
                CurrSelectionCombos = ""
                CurrSelectionLists = ""
                Try
                    Dim ReportViewersForm3 As New frmViewReportForm()
                    ReportViewersForm3.Show()

                Catch ex As Exception
                    MsgBox("Problem displaying report. Reason: " & ex.Message)
                End Try
                LoadPanel("Report")

            ' Same sequence over QEventsLog, with Description and Comment offered as lists.
            Case "rptEventsByDate"
                CurrReport = "rptEventsByDate.rdlc"
                CurrReportSQL = "select * from QEventsLog;"
                CurrReportTitle = "CAT Events By Date"
                CurrReportEnableSelection = True
                CurrSelectionTable = "QEventsLog"
                CurrSelectionFields = "Date,LoginName,FullName,EventID,Description,Comment,"
                CurrSelectionCombos = ""
                CurrSelectionLists = "Description,Comment,"
                Try
                    Dim ReportViewersForm3 As New frmViewReportForm()
                    ReportViewersForm3.Show()

                Catch ex As Exception
                    MsgBox("Problem displaying report. Reason: " & ex.Message)
                End Try
                LoadPanel("Report")

            Case "RadiusConf"
                LoadPanel(e.Node.Name)
            Case "StartStopRadius"
                LoadPanel(e.Node.Name)
            Case "OpenRadiusTxtLogFile"
                ' The log path comes from settings; when no file exists there, the node does
                ' nothing and shows no message. UseShellExecute lets the operating system pick the
                ' program associated with the file type.
                Dim fName = MySettings.RadiusLogFilePath
                If IO.File.Exists(fName) Then
                    Try
                        Dim Info As New ProcessStartInfo
                        Info.FileName = fName
                        Info.UseShellExecute = True
                        ' Mono on Linux runs the document itself (Access denied) instead of its program: xdg-open opens it there.
                        If Environment.OSVersion.Platform = PlatformID.Unix Then
                            ' The path is wrapped in double quotes so a path containing spaces
                            ' reaches xdg-open as a single argument.
                            Info.Arguments = """" & fName & """"
                            Info.FileName = "xdg-open"
                        End If
                        Process.Start(Info)
                    Catch ex As Exception
                        MsgBox("Couldnot open Log File at: " + fName + ". Reason: " + ex.Message)
                        Exit Sub
                    End Try
                End If

            Case "TestRadius"
                ' The instructions are modal, so the test tool starts only after the user
                ' dismisses them.
                MsgBox("The NTRadPing Test Utility is a Radius client applicatio. " + vbCrLf + "You should set the RADIUS Server/Port to: localhost / 1812" + _
                       vbCrLf + "the RADIUS Secret key to: testing123" + vbCrLf + "Choose Request Type: Authentication Request" + _
                       vbCrLf + "Enter the User name and in the Password enter the OTP and Send" + vbCrLf + vbCrLf + "Press Enter to continue.", MsgBoxStyle.Information, "Radius Testing")
                Dim RadiusTestPath = Application.StartupPath + "\NTRadPing.exe"
                Try
                    Dim RadTestProc As New Process
                    ' Removing \bin\Debug lets a run from the build output find the tool in the
                    ' project folder; for example C:\proj\bin\Debug\NTRadPing.exe becomes
                    ' C:\proj\NTRadPing.exe, while a path without that segment is unchanged.
                    RadiusTestPath = Replace(RadiusTestPath, "\bin\Debug", "")
                    RadTestProc.StartInfo.FileName = RadiusTestPath
                    RadTestProc.Start()
                    ' Waits at most 1000 ms for the tool to exit, so the UI thread is blocked for
                    ' up to a second. A start failure is only written to the debug log.
                    RadTestProc.WaitForExit(1000)
                Catch ex As Exception
                    AddToLog("Problem starting: " + RadiusTestPath, "DEBUG")

                End Try


            Case "About"
                ' About is one of the nodes permitted before initialization and opens modally.
                frmAboutBox1.ShowDialog()

            Case Else

                ' Any unlisted node, such as a branch heading, shows the placeholder panel.
                LoadPanel("PleaseMakeASelection")
        End Select
    End Sub

    ''' <summary>
    ''' Adds the user control for PID to MyPanel and makes it current. Callers must empty MyPanel
    ''' first, since the sizing and currPanel1Control below use item 0; AppTree_AfterSelect does
    ''' this. IDs without a case here, including some names the tree dispatch passes on, get the
    ''' PleaseMakeASelection control.
    ''' </summary>
    Sub LoadPanel(ByVal PID As String)

        ' The wait cursor is shown while the control is constructed and added, and restored after
        ' sizing.
        Cursor = Cursors.WaitCursor
        Select Case PID
            Case "CompanyDetails"
                MyPanel.Controls.Add(New myInitCompanyDetails)
            Case "SelectDSN"
                MyPanel.Controls.Add(New myInitSelectDSN)
            Case "initCAT"
                MyPanel.Controls.Add(New myInitCATOptions)
            Case "ADAuthentication"
                MyPanel.Controls.Add(New myConfigureAdditionalPW)
            Case "ADConfigureAutoSync"
                MyPanel.Controls.Add(New myConfigureADAutoSync)
            Case "ConfigureWebServices"
                MyPanel.Controls.Add(New myConfigureWebServices)
            Case "ConfigureSendingSMS"
                MyPanel.Controls.Add(New myConfigureSendingSMS)
            Case "ConfigureSendingEmails"
                MyPanel.Controls.Add(New myConfigureSendingEmail)
            Case "ConfigureUsingASP"
                MyPanel.Controls.Add(New myConfigureSendingUsingASP)
            Case "ConfigureSendingOTP"
                MyPanel.Controls.Add(New myConfigureSendingOTP)
            Case "ConfigureCATDeployment"
                MyPanel.Controls.Add(New myConfigureCATDeployment)
            Case "adminPW"
                MyPanel.Controls.Add(New myInitAdminPassword)
            Case "ResetInst"
                MyPanel.Controls.Add(New myResetInst)
            Case "currentSetUp"
                MyPanel.Controls.Add(New myCurrentSetUp)
            Case "PerformanceTest"
                MyPanel.Controls.Add(New myPerformanceTest)

            Case "UsersImportCSV"
                MyPanel.Controls.Add(New myUsersImportCSV)
            Case "UsersImportAD"
                MyPanel.Controls.Add(New myUsersImportAD)
            Case "ListUsers"
                ' List views re-show the toolbar buttons hidden by AppTree_AfterSelect. AddUser is
                ' shown and then hidden again when AD sync is enabled, in line with
                ' EnableToolStripMenuItem_Click, which also refuses manual enabling under AD sync.
                ToolStrip1.Items("Locate").Visible = True
                ToolStrip1.Items("ResetSelection").Visible = True
                ToolStrip1.Items("Clear").Visible = True
                ToolStrip1.Items("AddUser").Visible = True
                ToolStrip1.Items("IdentityActions").Visible = True
                ToolStrip1.Items("EnableQuickLocate").Visible = True
                If MySettings.ADSyncEnabled Then
                    ToolStrip1.Items("AddUser").Visible = False
                End If
                MyPanel.Controls.Add(New myUsersList)

            Case "UserOTPDetails"
                ToolStrip1.Items("Locate").Visible = True
                ToolStrip1.Items("Clear").Visible = True
                ToolStrip1.Items("ResetSelection").Visible = True
                ToolStrip1.Items("EnableQuickLocate").Visible = True
                MyPanel.Controls.Add(New myUserOTPDetails)

            Case "EventsManagement"
                MyPanel.Controls.Add(New myEventsManagement)

            Case "eventsLog"
                ToolStrip1.Items("Locate").Visible = True
                ToolStrip1.Items("ResetSelection").Visible = True
                MyPanel.Controls.Add(New myEventsLog)

            Case "logonsLog"
                ToolStrip1.Items("Locate").Visible = True
                ToolStrip1.Items("ResetSelection").Visible = True
                MyPanel.Controls.Add(New myLogonsLog)

            Case "ExportFile"
                ' Exports offer only Locate on the toolbar.
                ToolStrip1.Items("Locate").Visible = True
                MyPanel.Controls.Add(New myExportFile)
            Case "RadiusConf"
                MyPanel.Controls.Add(New myRadiusConf)
            Case "StartStopRadius"
                MyPanel.Controls.Add(New myStartStopRadius)
            Case "Report"
                MyPanel.Controls.Add(New myReportIsShowing())
            Case Else
                MyPanel.Controls.Add(New myPleaseMakeASelection)
        End Select
        ' Item 0 is the control just added, given that the panel was empty beforehand. It gets the
        ' panel's width and the panel's height less 15 pixels, while MainForm_Resize later uses
        ' 20. For example, a 745x590 panel gives a 745x575 control here.
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control = MyPanel.Controls.Item(0)
            MyPanel.Controls.Item(0).Size = New System.Drawing.Size(MyPanel.Size.Width, MyPanel.Size.Height - 15)
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Startup sequence. The form stays hidden while settings, the database and the license key are
    ''' checked, and several failures end the whole process with End rather than just closing the
    ''' form. The order matters: DefDSN and DBType are set before SCV is configured, and
    ''' SystemIsInitialized is decided before any node is selected, because AppTree_AfterSelect
    ''' gates on it. Tree nodes are also removed before the login selects ListUsers.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Init As Boolean
        Dim i As Integer
        Dim NewInst As Boolean
        Dim InitVersion As String = ""

        Me.Visible = False
        ' Shared session values are reset here: the admin ID, an empty DSN, no debug mode, and an
        ' uninitialized state until SCV reports otherwise.
        AdminID = "root"
        DefDSN = ""
        SystemIsInitialized = False
        DebugMode = ""
        'Get the current version of the program
        MySettings.SystemVersion = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductVersion

        'Here the program is starting.
        'First Read the Command Line.
        Try
            ' Arguments are appended one by one, each preceded by a space; any error leaves
            ' Command empty, so no options apply.
            For i = 0 To My.Application.CommandLineArgs.Count - 1
                Command = Command + " " + CStr(My.Application.CommandLineArgs.Item(i))
            Next
        Catch ex As Exception
            Command = ""
        End Try
        ' Only DM= is recognized. PrsCom returns the text after it up to the next space, and that
        ' text becomes DebugMode.
        If Len(Trim(Command)) > 0 Then
            If InStr(Command, "DM=") > 0 Then
                DebugMode = PrsCom("DM=")
            End If

        End If
        Me.Text = "CAT Management System  Version " + MySettings.SystemVersion
        AddToLog(vbCrLf, "DEBUG")
        AddToLog("-------------------------------------------------------------------------------------", "DEBUG")
        AddToLog(Now() + "Starting CAT. <<<<<<<<<<<<<<<", "DEBUG")

        NewInst = False

        ' An empty stored DSN marks a first run (NewInst); a stored name is copied into DefDSN,
        ' which was reset to empty above.
        Select Case MySettings.DefDSN
            Case ""
                NewInst = True
            Case DefDSN 'the same
            Case Else
                DefDSN = MySettings.DefDSN
        End Select

        'for Help Desk version. this step is here to make sure that the RegKey is there
        If MySettings.CATInstallationType = "Help Desk" And NewInst Then
            ' A Help Desk installation depends on settings copied in beforehand, so a first run
            ' there is reported as a missing registry copy and the form is closed.
            CloseSplash()
            MsgBox("You are trying to run the CAT Help Desk Version the first time but the Registry is empty. " + _
            "You have to copy the Registry as instructed. If you are not sure contact the CAT Support. The program is now stopping.", MsgBoxStyle.Critical)
            Me.Close()
        End If
        ' Keeps a reference to the AD auto-sync node before any removal below, so the node object
        ' stays reachable through nodeADConfigureAutoSync after it leaves the tree.
        nodeADConfigureAutoSync = AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("ADConfigureAutoSync")
        DBType = MySettings.DBType
        Radius = MySettings.UsingRadius
        ' strConn is the ODBC connection string built from the DSN; a DSN named CATDB gives
        ' DSN=CATDB, and on a first run it is built from the still-empty DefDSN.
        strConn = "DSN=" & DefDSN

        If Not NewInst Then
            'Instantiate the Validator object and provide the valid and updated data (in registry) to start validating
            ' Check that the SCV is not already instantiate before..
            SCV.DSN = DefDSN

            ' The numeric DBType setting maps 0, 1 and 2 onto the SCV database enum; any other
            ' value leaves SCV.DBType as it was.
            Select Case DBType
                Case 0
                    SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.dbtPervazive
                Case 1
                    SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.dbtSQL
                Case 2
                    SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.dbtMySQL
            End Select

            ' Reading SCV.Initialized is the first database access. If it throws, the user is told
            ' the database or ODBC setup may be unreachable, and End stops the process after the
            ' message.
            Try
                'Read only check if CAT is Initiated
                Init = SCV.Initialized
                Me.Text = "CAT Management System " + MySettings.SystemType + " Version " + MySettings.SystemVersion
                AddToLog(Me.Text, "DEBUG")
                AddToLog("MainForm - Init is: " + CStr(Init), "DEBUG")
            Catch ex As Exception
                AddToLog("MainForm - Init error: " + ex.Message, "DEBUG")

                MsgBox("An error occured when trying to verify the CAT Init. " + vbCrLf + _
                       "The reason could be because the Database is not found or not started. Check your ODBC settings and Database monitor." _
                       + vbCrLf + "The System error msg=" + ex.Message + vbCrLf + "Please press OK to Exit and fix the problem. ", _
                       MsgBoxStyle.Critical, "Exit CAT to fix problem")

                End
            End Try
            Dim CATKey As String = ""
            Dim bValid As Boolean = False
            Dim ICount As Integer = 0
            ' Loops until the stored key validates or five replacement keys have been stored.
            ' Err.Raise turns an invalid key into an exception so it takes the same prompt path as
            ' any exception from clsCATKey. An empty entry ends the process; a non-empty one goes
            ' through EncryptKey, the resulting CATKeyEncrypted value is saved to settings, and
            ' the next pass validates it.
            While Not bValid And ICount < 5
                Dim objCATKey As clsCATKey
                Try
                    objCATKey = New clsCATKey
                    objCATKey.CATKey = MySettings.CompanyCATKey
                    If objCATKey.Validate Then
                        SCV.RegKey = objCATKey.CATKey
                        bValid = True
                        ' Continue While re-tests the condition, which now fails because bValid is
                        ' true, so the loop ends with SCV holding the key.
                        Continue While
                    Else
                        Err.Raise(513, , objCATKey.ErrorMessage)
                    End If
                Catch ex As Exception
                    CloseSplash()

                    CATKey = InputBox("The License Key seems to be invalid for this version of CAT. " + ex.Message + ". Please insert a valid License Key:")

                    If CATKey.Length = 0 Then
                        MsgBox("Please contact Contoso Group Support team for a License Key.")
                        End
                    Else
                        Dim objCATKey1 As clsCATKey
                        objCATKey1 = New clsCATKey
                        objCATKey1.CATKeyEncrypted = CATKey
                        objCATKey1.EncryptKey()
                        MySettings.CompanyCATKey = objCATKey1.CATKeyEncrypted
                        ICount = ICount + 1
                    End If
                End Try
            End While
            'See if the system is Initiated. and inform or load "Set Up" Screen.

            If Not Init Or MySettings.Password = "" Then
                ' Either SCV reports no initialization or no admin password is stored. The
                ' password is blanked, so the login below is skipped and SystemIsInitialized stays
                ' false, which leaves only the installation nodes usable.
                MySettings.Password = "" 'Make sure...
                AddToLog("MainForm - Init false or Settings Password is empty", "DEBUG")

            Else ' *********** CAT is initiated!
                'Hide the Webified options on the Tree:
                If Not MySettings.ADSyncEnabled Then
                    ' Initialized branch: ADConfigureAutoSync leaves the tree when AD sync is off,
                    ' the installation steps are removed, RADIUS is removed when unused, and the
                    ' key is checked again for expiry.
                    AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("ADConfigureAutoSync").Remove()
                End If

                SystemIsInitialized = True
                AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("InstProcess").Remove()
                If Not MySettings.UsingRadius Then
                    AppTree.Nodes("AppTree").Nodes("RadiusMan").Remove()
                    AddToLog("MainForm - removing Radius tree", "DEBUG")
                End If

                AddToLog("MainForm - saving Settings DefDSN: " + DefDSN + " and DBType: " + CStr(DBType), "DEBUG")
                Dim objCATKey As clsCATKey
                objCATKey = New clsCATKey
                objCATKey.CATKey = MySettings.CompanyCATKey
                CloseSplash()


                ' A key that no longer validates gets one chance: the text from the input box is
                ' tried, and it is saved only if it validates; otherwise End stops the process.
                If Not objCATKey.Validate Then
                    'Flash the message to enter new CAT Key for updating...
                    CATKey = ""
                    CATKey = InputBox("Your CAT Key has expiried. Please enter your new CAT Key." + vbCrLf + vbCrLf + _
                                      "You can contact Contoso Group or our local distributor for a new CAT Key.", "CAT Key Expiried")
                    objCATKey.CATKey = CATKey
                    If Not objCATKey.Validate Then
                        MsgBox("Sorry, the enterd Key is not valid. contact Contoso Group or our local distributor for a new CAT Key.", MsgBoxStyle.Critical, "Invalid Key")
                        End
                    Else

                        MySettings.CompanyCATKey = CATKey
                    End If
                Else
                    Dim D As Integer
                    ' D is the number of days from now to the key's expiry date. With
                    ' ExpDateNotice 30: D = 10 warns and continues, D = 45 says nothing, D = -1
                    ' ends the process, and D = 0 warns but is still accepted.
                    D = DateDiff(DateInterval.Day, Now, objCATKey.ExpDate)
                    If D < MySettings.ExpDateNotice And D >= 0 Then
                        MsgBox("Your CAT Key is about to expire. You have: " + CStr(D) + " to go. Please contact Contoso Group for a new CAT Key.", MsgBoxStyle.Exclamation, "CAT Key notice")

                    End If
                    If D < 0 Then 'Expire
                        MsgBox("Your CAT Key has expiried. Thank you for using the CAT." + vbCrLf + "Please contact Contoso Group or our local distributor for a new CAT Key.", MsgBoxStyle.Critical, "CAT Key Expiried")
                        End
                    End If
                End If
            End If
        Else
            'This is a first time new instance
            MySettings.MaxLoginTries = 0
            ' First run: when an Access database file sits beside the program, a DSN for it is
            ' created and recorded in settings and in the shared DefDSN and DBType before the
            ' modal welcome dialog opens.
            CloseSplash()
            If IO.File.Exists(Application.StartupPath + "\CATDB.mdb") Then
                MySettings.DefDSN = CreatDefDSN(Application.StartupPath, "CATDB.mdb", "CATDB", "")
                MySettings.DBType = DBTypes.MS_Access
                DefDSN = MySettings.DefDSN
                DBType = DBTypes.MS_Access
            End If
            frmWelcomeForm.ShowDialog()
            AddToLog("MainForm - first time. After dialog", "DEBUG")

        End If
        'Go thru user authentication but only if "root" has a password
        AdminPW = ""
        ' Since AdminPW was just emptied, the login runs only when a password is stored.
        ' LoginSucceeded is cleared first, and startup goes on only if it is true after the modal
        ' frmLogin; otherwise the form closes.
        If MySettings.Password <> AdminPW Then
            LoginSucceeded = False
            Dim LoginBox As New frmLogin
            LoginBox.ShowDialog()

            If Not LoginSucceeded Then
                MsgBox("Logon failed. System is shutting down.", MsgBoxStyle.Exclamation, "Logon message")
                Me.Close()
                Exit Sub
            Else ' the user logged in successfuly so make him select ListUsers, else keep focus on the welcome form (Select DB...)
                ' Selecting ListUsers raises AppTree_AfterSelect, which loads the user list panel.
                AppTree.SelectedNode = AppTree.Nodes("AppTree").Nodes("UsersMan").Nodes("ListUsers")
            End If
        End If

        ' On a first run the selection moves to the first installation step, scrolled into view.
        ' With SystemIsInitialized false, AfterSelect lets it through and loads the CompanyDetails
        ' panel.
        If NewInst Then
            Dim Init1 As TreeNode
            Init1 = AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("InstProcess").Nodes("CompanyDetails")
            Init1.EnsureVisible()
            AppTree.SelectedNode = Init1

        End If
        'Check if the user is SysAdmin (and CAT is initiated) and remove the SysConfiguration node
        If AdminAuthLevel > 0 And SystemIsInitialized Then
            ' A positive AdminAuthLevel on an initialized system removes the configuration, tools,
            ' RADIUS and event management nodes; any error while removing the RADIUS branch is
            ' ignored.
            AppTree.Nodes("AppTree").Nodes("SysConfiguration").Remove()
            AppTree.Nodes("AppTree").Nodes("SysTools").Remove()
            If MySettings.UsingRadius Then
                Try
                    AppTree.Nodes("AppTree").Nodes("RadiusMan").Remove()
                Catch ex As Exception

                End Try
            End If

            'Remove the events managment tree
            AppTree.Nodes("AppTree").Nodes("EventsMan").Nodes("EventsManagement").Remove()

        End If
        ' Maximized while still hidden, so the form first appears at full size.
        Me.WindowState = FormWindowState.Maximized
        ' Shown once Load has returned: under Mono, making the form visible from inside its own Load never returns.
        Me.BeginInvoke(New MethodInvoker(Sub() Me.Visible = True))
    End Sub

    ''' <summary>
    ''' Keeps the panel beside the tree and the tree as tall as the panel. The panel width is the
    ''' form width minus the tree width minus 55, and its height is the form height minus 110; the
    ''' current control gets the panel size less 20 in height. For example, a 1000x700 form with a
    ''' 200-wide tree gives a 745x590 panel and a 745x570 control.
    ''' </summary>
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        MyPanel.Size = New System.Drawing.Size(Me.Width - AppTree.Size.Width - 55, Me.Height - 110)
        AppTree.Size = New System.Drawing.Size(AppTree.Size.Width, MyPanel.Size.Height)
        If MyPanel.Controls.Count > 0 Then
            MyPanel.Controls.Item(0).Size = New System.Drawing.Size(MyPanel.Size.Width, MyPanel.Size.Height - 20)
        End If
    End Sub


    ''' <summary>
    ''' Sends Locate to the current panel under the method name its control uses, chosen by the Name
    ''' of item 0. Any exception from the late-bound call is logged, not shown, and unlisted panel
    ''' names do nothing.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Locate.Click
        If MyPanel.Controls.Count > 0 Then
            Try
                Select Case MyPanel.Controls.Item(0).Name
                    Case "myUsersList", "myUserOTPDetails"
                        currPanel1Control.LocateUser()
                    Case "myEventsLog"
                        currPanel1Control.LocateEvent()
                    Case "myLogonsLog"
                        currPanel1Control.LocateEvent()
                    Case "myExportFile", "myWebServicesLog"
                        currPanel1Control.Locate()
                    Case "myDeployedIdentitiesDetails"
                        currPanel1Control.LocateAccount()
                End Select
            Catch ex As Exception
                AddToLog("Error trying to open a sub control: " + MyPanel.Controls.Item(0).Name + " error: " + ex.Message, "DEBUG")

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Clear, AddUser and the identity menu items below share one pattern: when a control is
    ''' loaded, they call the named method on currPanel1Control at run time, so each works only when
    ''' the current panel defines that method.
    ''' </summary>
    Private Sub Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Clear.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.Clear()
        End If
    End Sub

    Private Sub AddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddUser.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.AddUser()
        End If
    End Sub

    Private Sub expandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles expandAll.Click
        AppTree.ExpandAll()
    End Sub

    ''' <summary>
    ''' ExpandAll runs first so NextVisibleNode steps through every node in tree order. Moving stops
    ''' when the selection is the root's last direct child, and an exception, for example from
    ''' having no selection, is swallowed.
    ''' </summary>
    Private Sub forwardNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles forwardNode.Click
        AppTree.ExpandAll()
        Try
            If Not AppTree.SelectedNode.Equals(AppTree.Nodes("AppTree").LastNode) Then
                AppTree.SelectedNode = AppTree.SelectedNode.NextVisibleNode
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Steps backwards the same way and stops at the root node itself.
    ''' </summary>
    Private Sub backNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles backNode.Click
        AppTree.ExpandAll()
        If Not AppTree.SelectedNode.Equals(AppTree.Nodes("AppTree")) Then
            AppTree.SelectedNode = AppTree.SelectedNode.PrevVisibleNode
        End If
    End Sub

    ''' <summary>
    ''' ResetSelection is passed on only for the listed control names; for other panels the button
    ''' does nothing.
    ''' </summary>
    Private Sub ResetSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetSelection.Click
        If MyPanel.Controls.Count > 0 Then
            Select Case MyPanel.Controls.Item(0).Name
                Case "myUsersList", "myEventsLog", "myLogonsLog", "myUserOTPDetails", "myDeployedIdentitiesDetails", "myWebServicesLog"
                    currPanel1Control.ResetSelection()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns the text between wrd and the next space in Command, trimmed, or an empty string when
    ''' wrd is absent. A space is appended before searching for the end, so an option at the end of
    ''' the line is still terminated. For Command " DM=1 X=2" and wrd "DM=", w = 2 and euw = 6, so
    ''' Mid from position 5 for 1 character gives "1".
    ''' </summary>
    Function PrsCom(ByVal wrd As String) As String
        'This function parse command line and return the word after =
        Dim w As Integer
        Dim euw As Integer
        PrsCom = ""
        w = InStr(Command, wrd) 'this is the place of the search word in the command line
        If w > 0 Then 'Start parsing from here
            euw = InStr(w, Command + " ", " ") 'Find the end of the word
            If euw > 0 Then 'Found end of word bracket.
                PrsCom = Trim(Mid(Command, w + Len(wrd), euw - w - Len(wrd)))
            End If
        End If
    End Function


    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAboutBox1.ShowDialog()
    End Sub

    Private Sub SupportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupportToolStripMenuItem.Click
        MsgBox("CAT Support is available from Contoso Group." + vbCrLf + vbCrLf + _
        " Email:  support@contoso.example" + vbCrLf + _
        " Check our site: www.contoso.example for a distributor in your area for local support.", MsgBoxStyle.Information, "CAT Support")
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Remove, update and disable go straight to the panel without an AD sync check; enabling is
    ''' the only identity action guarded that way.
    ''' </summary>
    Private Sub RemoveIdentityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveIdentityToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.DeleteUser()
        End If
    End Sub

    Private Sub UpdateIdentityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateIdentityToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.UpdateUser()
        End If
    End Sub

    Private Sub DisableIdentityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisableIdentityToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.DisableUser()
        End If
    End Sub

    Private Sub EnableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            ' Manual enabling is refused while AD sync is enabled, before anything reaches the
            ' panel.
            If MySettings.ADSyncEnabled Then
                MsgBox("When using AD Sync, you can't manualy enable Identities.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            currPanel1Control.EnableUser()
        End If

    End Sub

    Private Sub ChangeSeedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeSeedToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.Randomize()
        End If
    End Sub

    ''' <summary>
    ''' Closes the splash screen. Any exception is discarded, so startup can call this at several
    ''' points without checking the splash's state.
    ''' </summary>
    Sub CloseSplash()
        Try
            CatSplashScreen.CloseMe()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both deploy items call DeployUsers on the panel with a channel string: "SMS" here and
    ''' "EMAIL" for the email item.
    ''' </summary>
    Private Sub DeploySelectedIdentitiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeploySelectedIdentitiesBySMSToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.DeployUsers("SMS")
        End If
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        ' The address is handed to the shell, which opens it with the default handler; a failure
        ' is shown together with the address.
        Dim filePath As String = "http://www.contoso.example/Downloads/CAT Authentication Server Admin UG.pdf"
        Try

            Process.Start(filePath)
        Catch ex As Exception
            MsgBox("Could not open the ADmin Guide at: " + filePath + ". Reason: " + ex.Message)
        End Try

    End Sub

    Private Sub DeploySelectedIdentitiesByEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeploySelectedIdentitiesByEmailToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.DeployUsers("EMAIL")
        End If
    End Sub

    Private Sub ClearDataEntryFieldsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearDataEntryFieldsToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.ClearDataEntryFiels()

        End If
    End Sub

    Private Sub EnableQuickLocate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableQuickLocate.Click

        ' Toggles the shared EnableQuickLocateOption. Because ist is fixed at True, the first case
        ' matches a False option and the second a True one; each click flips the option and
        ' changes the button caption.
        Dim ist As Boolean = True
        Select Case EnableQuickLocateOption
            Case Not ist
                EnableQuickLocate.Text = "Enable Quick Locate"
                EnableQuickLocateOption = True
            Case ist
                EnableQuickLocate.Text = "Diable Quick Locate"
                EnableQuickLocateOption = False
        End Select

    End Sub

    Private Sub SetPasswordTypeToSelectedIdsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPasswordTypeToSelectedIdsToolStripMenuItem.Click
        If MyPanel.Controls.Count > 0 Then
            currPanel1Control.ChangePasswordType()
        End If

    End Sub
End Class
