Imports CATServerMS

''' <summary>
''' The installation wizard and the login, driven through the program's own screens as the main form joins them.
''' </summary>
<Collection("console")>
Public Class WizardTests

    ''' <summary>
    ''' Returns the first control inside the main form's MyPanel, which holds the current setup
    ''' step; calling it again after a click returns the step that has replaced it.
    ''' </summary>
    Private Shared Function Panel(ByVal main As Form) As Control
        Return Find(Of Panel)(main, "MyPanel").Controls(0)
    End Function

    <Fact>
    Public Sub FirstStart_wizard_initiates_the_database_and_ends_in_the_identity_list()
        ' An empty schema and no saved settings make the program open the wizard on step 1 when it
        ' starts.
        ConsoleEnv.Reset()
        Dim messages As New List(Of String)
        Dim answers As New List(Of String)
        Dim ui As Threading.Thread = Nothing
        ' Empty registry: splash, the welcome form (answered), then the main form on step 1.
        Dim main As Form = ConsoleEnv.StartProgram(messages, answers, ui)
        ' The Finally block closes the form even when an assertion fails, so the UI thread ends
        ' before the next test in the "console" collection starts.
        Try
            ' All wizard steps run in one call on the program's UI thread; an assertion that fails
            ' there is raised in this test through OnProgram.
            ConsoleEnv.OnProgram(main,
                Sub()
                    Dim step1 As Control = Panel(main)
                    Assert.Equal("myInitCompanyDetails", step1.GetType().Name)
                    Find(Of TextBox)(step1, "CompanyName_Txt").Text = "Wizard Test Ltd"
                    Find(Of TextBox)(step1, "CompanyAdmin_Txt").Text = "Wiz Admin"
                    Find(Of TextBox)(step1, "CATKey_Txt").Text = "DEMO"
                    ' Saving a non-empty key stores it encrypted and then selects the next tree
                    ' node, so the panel should now show step 2.
                    Find(Of Button)(step1, "SaveDetails_PB").PerformClick()

                    Dim step2 As Control = Panel(main)
                    Assert.Equal("myInitSelectDSN", step2.GetType().Name)
                    Dim save As Button = Find(Of Button)(step2, "ConfirmDSN_PB")
                    ' Save stays disabled until a DSN test succeeds; the assertions before and
                    ' after TestDSN_PB check this.
                    Assert.False(save.Enabled)
                    Find(Of TextBox)(step2, "DSNList_Lst").Text = ConsoleEnv.Dsn
                    ' Index 2 is the choice that the final checks expect to find saved as the
                    ' DBType setting "2".
                    Find(Of ComboBox)(step2, "DBType_PB").SelectedIndex = 2
                    Find(Of Button)(step2, "TestDSN_PB").PerformClick()
                    ' So far the answerer has collected exactly one dialog text: the DSN test's
                    ' success message.
                    Assert.Equal({"DSN test was successful."}, messages.ToArray())
                    Assert.True(save.Enabled)
                    save.PerformClick()

                    Dim step3 As Control = Panel(main)
                    Assert.Equal("myInitCATOptions", step3.GetType().Name)
                    Find(Of Button)(step3, "InitiateCAT_PB").PerformClick()

                    Dim step4 As Control = Panel(main)
                    Assert.Equal("myInitAdminPassword", step4.GetType().Name)
                    Find(Of TextBox)(step4, "NewPW_Txt").Text = "Wiz#Pass1"
                    Find(Of TextBox)(step4, "RetypeAdminPW_Txt").Text = "Wiz#Pass1"
                    Find(Of Button)(step4, "SavePW_PB").PerformClick()

                    Assert.Equal("myUsersList", Panel(main).GetType().Name)
                    Dim tree As TreeView = Find(Of TreeView)(main, "AppTree")
                    Assert.Null(tree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("InstProcess"))
                    ' Initiating the database and saving the password add no further dialog, so
                    ' the DSN test message stays the only one.
                    Assert.Single(messages)
                End Sub)
        Finally
            ' The program's thread is a background thread, so the test waits at most three seconds
            ' for it after the close.
            ConsoleEnv.OnProgram(main, Sub() main.Close())
            ui.Join(3000)
        End Try

        Assert.Equal(ConsoleEnv.Dsn, Setting("DefDSN"))
        Assert.Equal("2", Setting("DBType"))
        Assert.Equal("YES", Setting("Password"))
        Assert.Equal("Wizard Test Ltd", Setting("CompanyName"))
        Assert.Equal(1, clsGlobals.SCV.Initialized)
        Assert.Equal(0, clsGlobals.SCV.CheckPartialLogon("root", "Wiz#Pass1", "CAT MS", "Local Host"))
    End Sub

    <Fact>
    Public Sub SelectDSN_test_refuses_a_missing_source_and_a_database_in_use()
        ' An initialized database already holds data, which the second DSN test below detects.
        ConsoleEnv.Initialized("Dsn#1")
        OnUI(
            Sub(messages, answers)
                Dim host As New Form
                Dim step2 As New myInitSelectDSN
                ' myInitSelectDSN is added to a control collection, so it needs a host form before
                ' it can be shown.
                host.Controls.Add(step2)
                host.Show()
                ' The system data sources (/etc/odbc.ini) are listed to choose from.
                Assert.Contains("CATDB", CType(Find(Of DataGridView)(step2, "dgvDsnList").DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
                Dim save As Button = Find(Of Button)(step2, "ConfirmDSN_PB")
                Find(Of ComboBox)(step2, "DBType_PB").SelectedIndex = 2

                ' A DSN that does not exist makes the test fail, and the Save button stays
                ' disabled.
                Find(Of TextBox)(step2, "DSNList_Lst").Text = "NoSuchDsn"
                Find(Of Button)(step2, "TestDSN_PB").PerformClick()
                Assert.StartsWith("DSN test failed test with: ", messages.Last())
                Assert.False(save.Enabled)

                ' The initialized database holds data: Cancel leaves everything as it was.
                answers.Add("Cancel")
                ' The answer is queued before the click because the data warning asks for it while
                ' the click is still running.
                Find(Of TextBox)(step2, "DSNList_Lst").Text = ConsoleEnv.Dsn
                Find(Of Button)(step2, "TestDSN_PB").PerformClick()
                Assert.StartsWith("Selected Database seems to contain data.", messages.Last())
                Assert.False(save.Enabled)
            End Sub)
        ' Cancel saved no DefDSN and left the database initialized.
        Assert.Null(Setting("DefDSN"))
        Assert.Equal(1, clsGlobals.SCV.Initialized)
    End Sub

    ''' <summary>The ODBC administrators running, found by their command line (mono runs them).</summary>
    Private Shared Function OdbcAdministrators() As List(Of Integer)
        ' The list of processes is read through /proc, so this works only where /proc exists; a
        ' process that exits between the listing and the read throws an IOException and is
        ' skipped.
        Dim ids As New List(Of Integer)
        For Each p As Process In Process.GetProcesses()
            Try
                If File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("odbcad32.exe") Then ids.Add(p.Id)
            Catch ex As IOException
            End Try
        Next
        Return ids
    End Function

    <Fact>
    Public Sub SelectDSN_define_new_DSN_starts_the_ODBC_administrator()
        ' A snapshot taken before the click means that only administrators started by the click
        ' are counted; the loop below polls for up to about five seconds.
        Dim before As List(Of Integer) = OdbcAdministrators()
        OnUI(Sub(messages, answers) Find(Of Button)(Host(New myInitSelectDSN), "OpenDefDSN_PB").PerformClick())
        Dim started As New List(Of Integer)
        For i As Integer = 1 To 50
            started = OdbcAdministrators().Except(before).ToList()
            If started.Count > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        For Each id As Integer In started
            ' The started processes are killed before the assertion, so a failing assertion does
            ' not leave them running.
            Process.GetProcessById(id).Kill()
        Next
        Assert.Single(started)
    End Sub

    <Fact>
    Public Sub Login_admits_the_admin_and_refuses_a_wrong_password()
        ConsoleEnv.Initialized("Login#1")
        OnUI(
            Sub(messages, answers)
                Dim login As New frmLogin
                login.Show()
                Pump()
                ' LoginSucceeded is cleared first, so the assertions below reflect only these
                ' clicks.
                clsGlobals.LoginSucceeded = False
                Find(Of TextBox)(login, "User_Txt").Text = "root"
                ' This password differs from "Login#1" only in letter case, and the refusal shows
                ' that the comparison is case-sensitive.
                Find(Of TextBox)(login, "PW_Txt").Text = "login#1"
                Find(Of Button)(login, "cmdOK").PerformClick()
                Assert.Equal("Invalid Password, try again!", messages.Last())
                Assert.False(clsGlobals.LoginSucceeded)
                Assert.True(login.Visible)

                Find(Of TextBox)(login, "PW_Txt").Text = "Login#1"
                Find(Of Button)(login, "cmdOK").PerformClick()
                Assert.True(clsGlobals.LoginSucceeded)
                ' The form either closes or hides on success, and either outcome is accepted.
                Assert.True(login.IsDisposed Or Not login.Visible)
                Assert.Single(messages)
            End Sub)
        ' root is the system administrator: level 0 keeps System Configuration in the tree.
        Assert.Equal(0, clsGlobals.AdminAuthLevel)
    End Sub
End Class
