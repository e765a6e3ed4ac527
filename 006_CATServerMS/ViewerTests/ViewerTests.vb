Imports CATServerMS

''' <summary>
''' Event Viewer, Events Management, export, reports and the RADIUS clients, driven through the console's own screens with
''' the globals set as frmMainForm sets them for each tree node.
''' </summary>
<Collection("viewer")>
Public Class ViewerTests

    Private Shared Function Ids(ByVal rows As Object) As Integer()
        Return CType(rows, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))).OrderBy(Function(i) i).ToArray()
    End Function

    Private Shared Function Items(ByVal screen As Control) As String()
        Return ViewerEnv.Find(Of ListBox)(screen, "lstStatistics").Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
    End Function

    <Fact>
    Public Sub EventsLog_filter_narrows_the_grid_to_a_date_range_and_reset_shows_all()
        ViewerEnv.Reset()
        ViewerEnv.OnUIThread(
            Sub(filter)
                Dim from As DateTimePicker = ViewerEnv.Find(Of DateTimePicker)(filter, "Date_Dt")
                from.Value = New Date(2026, 11, 15)
                from.Checked = True
                Dim till As DateTimePicker = ViewerEnv.Find(Of DateTimePicker)(filter, "Date_Dt1")
                till.Value = New Date(2026, 12, 10)
                till.Checked = True
                ViewerEnv.Find(Of Button)(filter, "Execute_PB").PerformClick()
            End Sub, {},
            Sub(messages)
                Dim screen As New myEventsLog
                ViewerEnv.Host(screen)
                Dim grid As DataGridView = ViewerEnv.Find(Of DataGridView)(screen, "EventsLogView")
                Assert.Equal({1, 2, 3, 4}, Ids(grid.DataSource))
                screen.LocateEvent()
                Assert.Contains("(Date >= 20261115 AND Date <= 20261210)", clsGlobals.CurrReportSQL)
                Assert.Equal({2, 3}, Ids(grid.DataSource))
                screen.ResetSelection()
                Assert.Equal({1, 2, 3, 4}, Ids(grid.DataSource))
                Assert.Empty(messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub EventsManagement_statistics_and_the_three_delete_modes()
        ViewerEnv.Reset()
        ViewerEnv.OnUIThread(Nothing, {"OK"},
            Sub(messages)
                Dim screen As New myEventsManagement
                ViewerEnv.Host(screen)
                Assert.Equal({"Table EventLog", "=======================", "Number of rows: 4", "First row ID: 1", "First row Date: " & New Date(2026, 11, 1, 9, 0, 0), _
                              "Last row ID: 4", "Last row Date: " & New Date(2026, 12, 20, 11, 0, 0)}, Items(screen))

                ViewerEnv.Find(Of RadioButton)(screen, "rdbDelRows").Checked = True
                ViewerEnv.Find(Of TextBox)(screen, "txtToID").Text = "1"
                ViewerEnv.Find(Of Button)(screen, "pbExecute").PerformClick()
                Assert.Equal({2, 3, 4}, Ids(ViewerEnv.Rows("SELECT ID FROM EventLog")))
                Assert.Contains("First row ID: 2", Items(screen))

                ViewerEnv.Find(Of RadioButton)(screen, "rdbDelDates").Checked = True
                ViewerEnv.Find(Of DateTimePicker)(screen, "dtToDate").Value = New Date(2026, 12, 5, 8, 15, 0)
                ViewerEnv.Find(Of Button)(screen, "pbExecute").PerformClick()
                Assert.Equal({4}, Ids(ViewerEnv.Rows("SELECT ID FROM EventLog")))

                ViewerEnv.Find(Of RadioButton)(screen, "rdbAuthenticationLog").Checked = True
                Assert.Contains("Number of rows: 3", Items(screen))
                ViewerEnv.Find(Of RadioButton)(screen, "rdbClearTable").Checked = True
                ViewerEnv.Find(Of Button)(screen, "pbExecute").PerformClick()
                Assert.Empty(ViewerEnv.Rows("SELECT ID FROM Logons").Rows)
                Assert.Equal({"Table Logons", "=======================", "Number of rows: 0"}, Items(screen))
                Assert.Equal(1, ViewerEnv.Rows("SELECT ID FROM EventLog").Rows.Count)
                Assert.Equal("Table Logons has been cleaned successfuly.", messages.Last())
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportEvents_writes_the_located_rows_with_quoted_header_and_text()
        ViewerEnv.Reset()
        Dim fileName As String = Path.Combine(Path.GetTempPath(), "catviewer-events-" & Process.GetCurrentProcess().Id & ".csv")
        ' As frmMainForm sets them for the Export Events node.
        clsGlobals.CurrReportSQL = "SELECT * FROM QEventsLog"
        clsGlobals.CurrExportTable = "Events List"
        clsGlobals.CurrSelectionTable = "QEventsLog"
        clsGlobals.CurrSelectionFields = "Date,LoginName,FullName,EventID,Description,Comment,"
        clsGlobals.CurrSelectionCombos = ""
        clsGlobals.CurrSelectionLists = "Description,Comment,"
        ViewerEnv.OnUIThread(
            Sub(filter)
                ViewerEnv.Find(Of TextBox)(filter, "LoginName_Txt").Text = "bob"
                ViewerEnv.Find(Of Button)(filter, "Execute_PB").PerformClick()
            End Sub, {},
            Sub(messages)
                Dim screen As New myExportFile
                ViewerEnv.Host(screen)
                screen.Locate()
                ViewerEnv.Find(Of TextBox)(screen, "FN_Txt").Text = fileName
                ViewerEnv.Find(Of Button)(screen, "Export_PB").PerformClick()
                Assert.Equal({"2 rows were exported to " & fileName}, messages.ToArray())
                Assert.True(ViewerEnv.Find(Of Button)(screen, "OpenFile_PB").Visible)
            End Sub)
        Dim lines() As String = File.ReadAllLines(fileName)
        File.Delete(fileName)
        Assert.Equal(3, lines.Length)
        Assert.Equal("""Date"",""LoginName"",""FullName"",""EventID"",""Description"",""Comment"",""ID"",""UserID"",""AdminUserID""", lines(0))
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
        clsGlobals.CurrReport = Uri.UnescapeDataString(toHere.ToString()) & "rptEventsByDate.rdlc"
        clsGlobals.CurrReportSQL = "select * from QEventsLog;"
        clsGlobals.CurrReportTitle = "CAT Events By Date"
        clsGlobals.CurrReportEnableSelection = True
        clsGlobals.CurrSelectionTable = "QEventsLog"
        clsGlobals.CurrSelectionFields = "Date,LoginName,FullName,EventID,Description,Comment,"
        clsGlobals.CurrSelectionCombos = ""
        clsGlobals.CurrSelectionLists = "Description,Comment,"
        ViewerEnv.OnUIThread(
            Sub(filter)
                ViewerEnv.Find(Of TextBox)(filter, "EventID_Txt").Text = "8"
                ViewerEnv.Find(Of TextBox)(filter, "EventID_Txt1").Text = "5"
                ViewerEnv.Find(Of Button)(filter, "Execute_PB").PerformClick()
            End Sub, {},
            Sub(messages)
                Dim report As New frmViewReportForm
                report.Show()
                ViewerEnv.Pump()
                Dim viewer As Microsoft.Reporting.WinForms.ReportViewer = ViewerEnv.Find(Of Microsoft.Reporting.WinForms.ReportViewer)(report, "rptViewer")
                Assert.True(File.Exists(viewer.LocalReport.ReportPath))
                Dim source As Microsoft.Reporting.WinForms.ReportDataSource = viewer.LocalReport.DataSources.Last()
                Assert.Equal("DataSet1_EventLog", source.Name)
                Assert.Equal({1, 2, 4}, Ids(source.Value))
                Assert.Equal("EventID BETWEEN 5 AND 8", viewer.LocalReport.GetParameters().Single(Function(p) p.Name = "SelectionString").Values(0))
                Assert.Equal("rptEventsByDate" & vbCrLf & "EventID BETWEEN 5 AND 8", viewer.HeaderText)
                Assert.Empty(messages)

                clsGlobals.CurrReport = "rptNoSuchReport.rdlc"
                clsGlobals.CurrReportEnableSelection = False
                Dim missing As New frmViewReportForm
                missing.Show()
                ViewerEnv.Pump()
                Assert.StartsWith("Unable to locate report file:" & vbCrLf, messages.First())
            End Sub)
    End Sub

    <Fact>
    Public Sub RadiusConf_adds_and_removes_a_client_and_keeps_port_log_path_and_hide_OTP()
        ViewerEnv.Reset()
        ViewerEnv.OnUIThread(Nothing, {"OK"},
            Sub(messages)
                Dim screen As New myRadiusConf
                ViewerEnv.Host(screen)
                Dim grid As DataGridView = ViewerEnv.Find(Of DataGridView)(screen, "dataGridView1")
                ViewerEnv.Find(Of TextBox)(screen, "txtClientIP").Text = "10.9.8.7"
                ViewerEnv.Find(Of TextBox)(screen, "txtSharedSecret").Text = "abc"
                ViewerEnv.Find(Of Button)(screen, "pbAddClient").PerformClick()
                Assert.Equal("Invalid Shared Secret. Must be more than 4 characters.", messages.Last())
                ViewerEnv.Find(Of TextBox)(screen, "txtSharedSecret").Text = "viewer-secret"
                ViewerEnv.Find(Of Button)(screen, "pbAddClient").PerformClick()
                Assert.Equal("viewer-secret", ViewerEnv.Rows("SELECT shared_secret FROM clients WHERE ip_address = '10.9.8.7'").Rows(0)(0))
                Assert.Equal(1, CType(grid.DataSource, DataTable).Rows.Count)
                ViewerEnv.Find(Of Button)(screen, "pbRemoveClient").PerformClick()
                Assert.Empty(ViewerEnv.Rows("SELECT * FROM clients").Rows)
                Assert.Empty(CType(grid.DataSource, DataTable).Rows)

                ViewerEnv.Find(Of TextBox)(screen, "txtPort").Text = "18129"
                ViewerEnv.Find(Of TextBox)(screen, "txtRadiusTxtLogFilePath").Text = "/tmp/catviewer-radius.txt"
                ViewerEnv.Find(Of CheckBox)(screen, "ckHideOTPText").Checked = False
                ViewerEnv.Find(Of Button)(screen, "btnPrtUpdate").PerformClick()
            End Sub)
        ' Where 002 GlobalValues reads them, and shown again by the next console.
        Assert.Equal("18129", ViewerEnv.Setting("RadiusAuthPort"))
        Assert.Equal("/tmp/catviewer-radius.txt", ViewerEnv.Setting("RadiusLogFilePath"))
        Assert.Equal("FALSE", ViewerEnv.Setting("HideOTPText"))
        ViewerEnv.Settings().Refresh()
        ViewerEnv.OnUIThread(Nothing, {},
            Sub(messages)
                Dim screen As New myRadiusConf
                ViewerEnv.Host(screen)
                Assert.Equal("18129", ViewerEnv.Find(Of TextBox)(screen, "txtPort").Text)
                Assert.Equal("/tmp/catviewer-radius.txt", ViewerEnv.Find(Of TextBox)(screen, "txtRadiusTxtLogFilePath").Text)
                Assert.False(ViewerEnv.Find(Of CheckBox)(screen, "ckHideOTPText").Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub StartStopRadius_normal_mode_runs_the_service_that_answers_until_stopped()
        ViewerEnv.Reset()
        ViewerEnv.Exec("INSERT INTO clients VALUES ('127.0.0.1', 'viewer-secret')")
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SyvaVex\Settings", True)
            k.SetValue("RadiusAuthPort", "18131")
            k.Flush()
        End Using
        ViewerEnv.Shell("sh " & ViewerEnv.Root() & "/stubs/ServiceControl/install-service.sh CATRADIUSAuthServer " & ViewerEnv.Root() & "/bin/LANTATRARadius.exe")
        Dim request As String = "echo User-Name=alice,User-Password=000000 | radclient -r 1 -t 3 127.0.0.1:18131 auth viewer-secret"
        ViewerEnv.OnUIThread(Nothing, {},
            Sub(messages)
                Dim screen As New myStartStopRadius
                ViewerEnv.Host(screen)
                Dim button As Button = ViewerEnv.Find(Of Button)(screen, "pbStartStop")
                Assert.Equal("Start Radius", button.Text)
                button.PerformClick()
                Try
                    Assert.Equal("Stop Radius", button.Text)
                    Assert.Contains("Received Access-Reject", ViewerEnv.Shell(request))
                Finally
                    button.PerformClick()
                End Try
                Assert.Equal("Start Radius", button.Text)
                Assert.DoesNotContain("Received", ViewerEnv.Shell(request))
                Assert.Empty(messages)
            End Sub)
    End Sub
End Class
