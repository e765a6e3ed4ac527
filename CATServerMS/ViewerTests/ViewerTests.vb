Imports CATServerMS

''' <summary>
''' Event Viewer, Events Management, export, reports and the RADIUS clients, driven through the console's own screens with
''' the globals set as frmMainForm sets them for each tree node.
''' </summary>
<Collection("viewer")>
Public Class ViewerTests

    ''' <summary>
    ''' Casts the bound source to a DataTable and returns its ID column sorted ascending, so the
    ''' assertions compare sets of rows whatever order the grid or query gives them in. A source
    ''' that is not a DataTable makes the cast throw.
    ''' </summary>
    Private Shared Function Ids(ByVal rows As Object) As Integer()
        Return CType(rows, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))).OrderBy(Function(i) i).ToArray()
    End Function

    ''' <summary>
    ''' Returns the statistics list box lines of a management screen as strings, in the order they
    ''' are displayed.
    ''' </summary>
    Private Shared Function Items(ByVal screen As Control) As String()
        Return Find(Of ListBox)(screen, "lstStatistics").Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
    End Function

    ''' <summary>
    ''' The dialog handler runs once per filter dialog. Rounds 1, 2 and 4 execute a date filter, and
    ''' round 3 opens Show SQL. The Show SQL dialog then goes Back and cancels its filter dialog.
    ''' </summary>
    <Fact>
    Public Sub EventsLog_filter_narrows_the_grid_to_a_date_range_and_reset_shows_all()
        ViewerEnv.Reset()
        ' round counts filter dialogs only, because the Show SQL branch returns before
        ' incrementing it. filter keeps the latest filter dialog so that branch can cancel it.
        Dim round As Integer = 0, filter As Form = Nothing
        OnUI(
            Sub(messages, answers)
                Dim screen As New myEventsLog
                Host(screen)
                Dim grid As DataGridView = Find(Of DataGridView)(screen, "EventsLogView")
                ' Before any filter the grid shows every seeded event, IDs 1 to 4.
                Assert.Equal({1, 2, 3, 4}, Ids(grid.DataSource))
                screen.LocateEvent()
                ' Round 1 checks both pickers, so the selection becomes an inclusive range with
                ' each date written as a yyyyMMdd number. For example, 2026-11-15 becomes
                ' 20261115.
                Assert.Contains("(Date >= 20261115 AND Date <= 20261210)", clsGlobals.CurrReportSQL)
                Assert.Equal({2, 3}, Ids(grid.DataSource))
                screen.ResetSelection()
                Assert.Equal({1, 2, 3, 4}, Ids(grid.DataSource))
                screen.LocateEvent()                                ' the end date alone is an upper bound
                ' Round 2 unchecks the start picker and ends at 2026-11-25, which leaves only
                ' events 1 and 2.
                Assert.Equal({1, 2}, Ids(grid.DataSource))
                ' The reset comes before round 3, so the cancelled filter can be compared against
                ' the unfiltered query.
                screen.ResetSelection()
                screen.LocateEvent()                                ' Show SQL, Back, then Cancel: the query is as it was
                ' After the cancel, CurrReportSQL is back at the screen's base query and holds no
                ' condition from the abandoned round.
                Assert.Equal("Select * From QEventsLog", clsGlobals.CurrReportSQL)
                Assert.Equal({1, 2, 3, 4}, Ids(grid.DataSource))
                clsGlobals.CurrReportSQL = "select ID, Date, EventID AS OrderNo from QEventsLog where ID > 1"   ' as Show SQL's Execute leaves it
                screen.LocateEvent()                                ' a lower-case where, a column named Order...
                ' Round 4 adds the 2026-11-25 end bound to the edited query. ID > 1 alone would
                ' keep 2, 3 and 4, so getting only 2 shows the new condition was combined with the
                ' existing where clause.
                Assert.Equal({2}, Ids(grid.DataSource))
                ' No message box was raised at any step.
                Assert.Empty(messages)
            End Sub,
            Sub(dialog)
                ' The Show SQL dialog is answered here and does not count as a round.
                If TypeOf dialog Is frmShowSQLForm Then
                    Find(Of Button)(dialog, "Back_PB").PerformClick()
                    ' The cancel click on the filter dialog is queued with BeginInvoke, so it runs
                    ' after Back has returned.
                    filter.BeginInvoke(New MethodInvoker(Sub() Find(Of Button)(filter, "Cancel_PB").PerformClick()))
                    Return
                End If
                round += 1
                Dim from As DateTimePicker = Find(Of DateTimePicker)(dialog, "Date_Dt")
                from.Value = New Date(2026, 11, 15)
                ' Only round 1 sets a lower bound. Later rounds leave the start picker unchecked,
                ' so it adds no condition.
                from.Checked = round = 1
                Dim till As DateTimePicker = Find(Of DateTimePicker)(dialog, "Date_Dt1")
                ' Round 1 ends at 2026-12-10, and every later round ends at 2026-11-25.
                till.Value = If(round = 1, New Date(2026, 12, 10), New Date(2026, 11, 25))
                till.Checked = True
                filter = dialog
                ' Show SQL opens its own dialog, so it is clicked after this answer returns.
                dialog.BeginInvoke(New MethodInvoker(Sub() Find(Of Button)(dialog, If(round = 3, "SHowSQL_PB", "Execute_PB")).PerformClick()))
            End Sub)
    End Sub

    ''' <summary>
    ''' One screen session deletes by ID, then by date, then clears a second table. Each step is
    ''' checked against the database and against the refreshed statistics.
    ''' </summary>
    <Fact>
    Public Sub EventsManagement_statistics_and_the_three_delete_modes()
        ViewerEnv.Reset()
        OnUI(
            Sub(messages, answers)
                ' An OK reply is queued before the screen opens, for a prompt during the run that
                ' expects one.
                answers.Add("OK")
                Dim screen As New myEventsManagement
                Host(screen)
                ' The EventLog statistics list the row count and the first and last rows' ID and
                ' date. Each date is formatted as string concatenation with a Date formats it.
                Assert.Equal({"Table EventLog", "=======================", "Number of rows: 4", "First row ID: 1", "First row Date: " & New Date(2026, 11, 1, 9, 0, 0), _
                              "Last row ID: 4", "Last row Date: " & New Date(2026, 12, 20, 11, 0, 0)}, Items(screen))

                Find(Of RadioButton)(screen, "rdbDelRows").Checked = True
                Find(Of TextBox)(screen, "txtToID").Text = "1"
                ' Deleting up to ID 1 removes row 1 itself, so the bound is inclusive.
                Find(Of Button)(screen, "pbExecute").PerformClick()
                Assert.Equal({2, 3, 4}, Ids(Rows("SELECT ID FROM EventLog")))
                Assert.Contains("First row ID: 2", Items(screen))

                Find(Of RadioButton)(screen, "rdbDelDates").Checked = True
                Find(Of DateTimePicker)(screen, "dtToDate").Value = New Date(2026, 12, 5, 8, 15, 0)
                ' Deleting up to 2026-12-05 08:15 leaves only row 4, because rows 2 and 3 fall
                ' before that moment.
                Find(Of Button)(screen, "pbExecute").PerformClick()
                Assert.Equal({4}, Ids(Rows("SELECT ID FROM EventLog")))

                ' Choosing the authentication log switches the statistics to the Logons table,
                ' which holds 3 rows.
                Find(Of RadioButton)(screen, "rdbAuthenticationLog").Checked = True
                Assert.Contains("Number of rows: 3", Items(screen))
                Find(Of RadioButton)(screen, "rdbClearTable").Checked = True
                Find(Of Button)(screen, "pbExecute").PerformClick()
                Assert.Empty(Rows("SELECT ID FROM Logons").Rows)
                Assert.Equal({"Table Logons", "=======================", "Number of rows: 0"}, Items(screen))
                ' Clearing Logons empties that table only. EventLog keeps its one remaining row.
                Assert.Equal(1, Rows("SELECT ID FROM EventLog").Rows.Count)
                ' The success text is asserted exactly as the screen shows it, spelling included.
                Assert.Equal("Table Logons has been cleaned successfuly.", messages.Last())
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportEvents_writes_the_located_rows_with_quoted_header_and_text()
        ViewerEnv.Reset()
        ' The process ID in the file name gives each test process its own file.
        Dim fileName As String = Path.Combine(Path.GetTempPath(), "catviewer-events-" & Process.GetCurrentProcess().Id & ".csv")
        ' As frmMainForm sets them for the Export Events node.
        clsGlobals.CurrReportSQL = "SELECT * FROM QEventsLog"
        clsGlobals.CurrExportTable = "Events List"
        clsGlobals.CurrSelectionTable = "QEventsLog"
        ' The field list ends with a comma, as the node sets it.
        clsGlobals.CurrSelectionFields = "Date,LoginName,FullName,EventID,Description,Comment,"
        clsGlobals.CurrSelectionCombos = ""
        clsGlobals.CurrSelectionLists = "Description,Comment,"
        OnUI(
            Sub(messages, answers)
                Dim screen As New myExportFile
                Host(screen)
                ' Locate opens the filter dialog, which the second lambda answers by filtering on
                ' a login name.
                screen.Locate()
                Find(Of TextBox)(screen, "FN_Txt").Text = fileName
                Find(Of Button)(screen, "Export_PB").PerformClick()
                ' Exactly one message appears, and it reports two exported rows and the file path.
                Assert.Equal({"2 rows were exported to " & fileName}, messages.ToArray())
                Assert.True(Find(Of Button)(screen, "OpenFile_PB").Visible)
            End Sub,
            Sub(filter)
                Find(Of TextBox)(filter, "LoginName_Txt").Text = "bob"
                Find(Of Button)(filter, "Execute_PB").PerformClick()
            End Sub)
        ' The file is read after OnUI returns. It is deleted before the asserts, so a failing
        ' assert leaves no file behind.
        Dim lines() As String = File.ReadAllLines(fileName)
        File.Delete(fileName)
        ' The file holds one header line and two data rows.
        Assert.Equal(3, lines.Length)
        ' The header lists the selection fields in order, followed by ID, UserID and AdminUserID,
        ' each quoted.
        Assert.Equal("""Date"",""LoginName"",""FullName"",""EventID"",""Description"",""Comment"",""ID"",""UserID"",""AdminUserID""", lines(0))
        ' Rows are matched by their EventID field rather than their position. Text columns are
        ' quoted and numeric ones are not.
        Assert.EndsWith(",""bob"",""Bob Tester"",8,""bob deleted"",""viewer"",2,3,0", lines.Single(Function(l) l.Contains(",8,")))
        Assert.EndsWith(",""bob"",""Bob Tester"",5,""bob modified"",""viewer"",4,3,0", lines.Single(Function(l) l.Contains(",5,")))
    End Sub

    <Fact>
    Public Sub EventsByDate_report_shows_the_selected_rows_with_the_selection_text()
        ViewerEnv.Reset()
        ' As frmMainForm sets them for the Events By Date node.
        ' The console finds the report beside itself; the test host runs from another folder, so the name leads from there to
        ' the test's output folder, where the console's build copies the report files.
        Dim toHere As Uri = New Uri(Application.StartupPath & "/").MakeRelativeUri(New Uri(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"))
        ' UnescapeDataString turns escapes such as %20 from MakeRelativeUri back into plain path
        ' characters before the report name is appended.
        clsGlobals.CurrReport = Uri.UnescapeDataString(toHere.ToString()) & "rptEventsByDate.rdlc"
        ' The base query ends in a semicolon, and the filter's condition still takes effect, as
        ' the three selected rows show.
        clsGlobals.CurrReportSQL = "select * from QEventsLog;"
        clsGlobals.CurrReportTitle = "CAT Events By Date"
        clsGlobals.CurrReportEnableSelection = True
        clsGlobals.CurrSelectionTable = "QEventsLog"
        clsGlobals.CurrSelectionFields = "Date,LoginName,FullName,EventID,Description,Comment,"
        clsGlobals.CurrSelectionCombos = ""
        clsGlobals.CurrSelectionLists = "Description,Comment,"
        OnUI(
            Sub(messages, answers)
                Dim report As New frmViewReportForm
                report.Show()
                ' Pump runs after Show so the form's loading, including the filter dialog,
                ' completes before the viewer is inspected.
                Pump()
                Dim viewer As Microsoft.Reporting.WinForms.ReportViewer = Find(Of Microsoft.Reporting.WinForms.ReportViewer)(report, "rptViewer")
                Assert.True(File.Exists(viewer.LocalReport.ReportPath))
                Dim source As Microsoft.Reporting.WinForms.ReportDataSource = viewer.LocalReport.DataSources.Last()
                Assert.Equal("DataSet1_EventLog", source.Name)
                ' EventID between 5 and 8 keeps events 1, 2 and 4.
                Assert.Equal({1, 2, 4}, Ids(source.Value))
                ' 8 went into the first EventID box and 5 into the second, yet the selection text
                ' reads BETWEEN 5 AND 8, so the bounds are put in order.
                Assert.Equal("EventID BETWEEN 5 AND 8", viewer.LocalReport.GetParameters().Single(Function(p) p.Name = "SelectionString").Values(0))
                Assert.Empty(messages)

                ' A report name that cannot be found, with selection off so no filter dialog
                ' opens, makes the form report the missing file.
                clsGlobals.CurrReport = "rptNoSuchReport.rdlc"
                clsGlobals.CurrReportEnableSelection = False
                Dim missing As New frmViewReportForm
                missing.Show()
                Pump()
                ' First is enough here, because the earlier part of the test raised no messages.
                Assert.StartsWith("Unable to locate report file:" & vbCrLf, messages.First())
            End Sub,
            Sub(filter)
                Find(Of TextBox)(filter, "EventID_Txt").Text = "8"
                Find(Of TextBox)(filter, "EventID_Txt1").Text = "5"
                Find(Of Button)(filter, "Execute_PB").PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub RadiusConf_adds_and_removes_a_client_and_keeps_port_log_path_and_hide_OTP()
        ViewerEnv.Reset()
        OnUI(
            Sub(messages, answers)
                ' An OK reply is queued for a prompt during the run that expects one.
                answers.Add("OK")
                Dim screen As New myRadiusConf
                Host(screen)
                Dim grid As DataGridView = Find(Of DataGridView)(screen, "dataGridView1")
                Find(Of TextBox)(screen, "txtClientIP").Text = "10.9.8.7"
                Find(Of TextBox)(screen, "txtSharedSecret").Text = "abc"
                Find(Of Button)(screen, "pbAddClient").PerformClick()
                ' A three-character secret is refused with a message. The later count of one
                ' client shows that nothing was added.
                Assert.Equal("Invalid Shared Secret. Must be more than 4 characters.", messages.Last())
                Find(Of TextBox)(screen, "txtSharedSecret").Text = "viewer-secret"
                Find(Of Button)(screen, "pbAddClient").PerformClick()
                Assert.Equal("viewer-secret", Rows("SELECT shared_secret FROM clients WHERE ip_address = '10.9.8.7'").Rows(0)(0))
                Assert.Equal(1, CType(grid.DataSource, DataTable).Rows.Count)
                ' With one client listed, Remove deletes it from both the clients table and the
                ' grid.
                Find(Of Button)(screen, "pbRemoveClient").PerformClick()
                Assert.Empty(Rows("SELECT * FROM clients").Rows)
                Assert.Empty(CType(grid.DataSource, DataTable).Rows)

                Find(Of TextBox)(screen, "txtPort").Text = "70000"
                ' Port 70000 is outside the valid range and is refused with a message.
                Find(Of Button)(screen, "btnPrtUpdate").PerformClick()
                Assert.Equal("Please enter a valid Port number.", messages.Last())
                Find(Of TextBox)(screen, "txtPort").Text = "18129"
                Find(Of TextBox)(screen, "txtRadiusTxtLogFilePath").Text = "/tmp/catviewer-radius.txt"
                Find(Of CheckBox)(screen, "ckHideOTPText").Checked = False
                ' A valid port, a log path and an unchecked box are saved together in one update.
                Find(Of Button)(screen, "btnPrtUpdate").PerformClick()
            End Sub)
        ' Where LANTATRA.Utils GlobalValues reads them, and shown again by the next console.
        Assert.Equal("18129", Setting("RadiusAuthPort"))
        Assert.Equal("/tmp/catviewer-radius.txt", Setting("RadiusLogFilePath"))
        ' The unchecked box is stored as the text FALSE.
        Assert.Equal("FALSE", Setting("HideOTPText"))
        ' Refresh reloads the shared settings from the registry, so the second screen shows the
        ' stored values and not cached ones.
        Settings().Refresh()
        OnUI(
            Sub(messages, answers)
                Dim screen As New myRadiusConf
                Host(screen)
                Assert.Equal("18129", Find(Of TextBox)(screen, "txtPort").Text)
                Assert.Equal("/tmp/catviewer-radius.txt", Find(Of TextBox)(screen, "txtRadiusTxtLogFilePath").Text)
                Assert.False(Find(Of CheckBox)(screen, "ckHideOTPText").Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub StartStopRadius_normal_mode_runs_the_service_that_answers_until_stopped()
        ViewerEnv.Reset()
        ' The client row and port are stored before the service is installed, so the started
        ' service answers on 18131 with this secret.
        Exec("INSERT INTO clients VALUES ('127.0.0.1', 'viewer-secret')")
        ' The key is opened writable, and Flush commits the port value before the service is
        ' started.
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SyvaVex\Settings", True)
            k.SetValue("RadiusAuthPort", "18131")
            k.Flush()
        End Using
        ' The install script receives the service name and the server executable.
        ViewerEnv.Shell("sh " & RepoRoot() & "/stubs/ServiceControl/install-service.sh CATRADIUSAuthServer " & RepoRoot() & "/bin/LANTATRARadius.exe")
        ' radclient sends the request to port 18131 with the shared secret, using -r for retries
        ' and -t for the timeout in seconds. Any reply it prints contains the word Received.
        Dim request As String = "echo User-Name=alice,User-Password=000000 | radclient -r 1 -t 3 127.0.0.1:18131 auth viewer-secret"
        OnUI(
            Sub(messages, answers)
                Dim screen As New myStartStopRadius
                Host(screen)
                Dim button As Button = Find(Of Button)(screen, "pbStartStop")
                Assert.Equal("Start Radius", button.Text)
                button.PerformClick()
                ' The Finally click stops the service even when an assertion fails, so a running
                ' service does not carry into later tests.
                Try
                    Assert.Equal("Stop Radius", button.Text)
                    ' An Access-Reject is enough to show the service is up and answering.
                    Assert.Contains("Received Access-Reject", ViewerEnv.Shell(request))
                Finally
                    button.PerformClick()
                End Try
                Assert.Equal("Start Radius", button.Text)
                ' Once stopped, the service sends no reply within the timeout, so Received is
                ' absent.
                Assert.DoesNotContain("Received", ViewerEnv.Shell(request))
                Assert.Empty(messages)
            End Sub)
    End Sub
End Class
