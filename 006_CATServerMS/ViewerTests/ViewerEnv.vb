Imports CATServerMS
Imports Microsoft.Win32

''' <summary>
''' What the viewer tests share: a Mono registry of their own (viewer.runsettings sets MONO_REGISTRY_PATH), a MariaDB database of their own (catdb_viewer, from the
''' shipped catdb.sql, reached through the CATDB DSN) with DBType 2 as the console sets it, and the UI thread the screens
''' run on, where a timer answers the program's modal dialogs.
''' </summary>
<CollectionDefinition("viewer", DisableParallelization:=True)>
Public Class ViewerCollection
End Class

Public Class ViewerEnv
    Public Const Db As String = "catdb_viewer"
    Public Const Dsn As String = "CATDB;Database=" & Db

    ''' <summary>The schema alone, with two identities, four events and three logons; DefDSN and DBType 2 set as the console's wizard sets them.</summary>
    Public Shared Sub Reset()
        TestDatabase.Create("DSN=CATDB", Db)
        For Each stmt As String In ( _
            "INSERT INTO Users (UserID, LoginName, FullName, Comment) VALUES (2, 'alice', 'Alice Tester', 'viewer'), (3, 'bob', 'Bob Tester', 'viewer');" & _
            "INSERT INTO EventLog (ID, Date, EventID, UserID, Description) VALUES (1, '2026-11-01 09:00:00', 5, 2, 'alice modified'), " & _
            "(2, '2026-11-20 10:30:00', 8, 3, 'bob deleted'), (3, '2026-12-05 08:15:00', 99, 2, 'settings changed'), (4, '2026-12-20 11:00:00', 5, 3, 'bob modified');" & _
            "INSERT INTO Logons (ID, Date, UserID, UserAgent, RemoteAddress) VALUES (1, '2026-11-10 07:00:00', 2, 'CAT Radius', '127.0.0.1:40000'), " & _
            "(2, '2026-12-01 13:00:00', 3, 'CAT Radius', '127.0.0.1:40001'), (3, '2026-12-02 14:00:00', 2, 'CAT MS', '127.0.0.1:40002')").Split(";"c)
            If stmt.Trim().Length > 0 Then Exec(stmt)
        Next
        Assert.Equal("/tmp/catviewer-registry", Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"))
        Dim k As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings")
        k.SetValue("DefDSN", Dsn)
        k.SetValue("DBType", "2")
        k.Flush()
        k.Close()
        Settings().Refresh()
        clsGlobals.DefDSN = Dsn
        clsGlobals.DBType = 2
    End Sub

    ''' <summary>The checkout's root folder.</summary>
    Public Shared Function Root() As String
        Return TestDatabase.RepoRoot()
    End Function

    ''' <summary>Output of a shell command line, e.g. the stand-in's service install or a radclient request.</summary>
    Public Shared Function Shell(ByVal command As String) As String
        Dim psi As New ProcessStartInfo("/bin/sh", "-c '" & command.Replace("'", "'\''") & "'")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>The console's settings object (clsGlobals.MySettings).</summary>
    Public Shared Function Settings() As Object
        Return GetType(clsGlobals).GetField("MySettings", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
    End Function

    Public Shared Function Setting(ByVal name As String) As Object
        Return Registry.LocalMachine.OpenSubKey("Software\SyvaVex\Settings").GetValue(name)
    End Function

    Public Shared Function Rows(ByVal sql As String) As DataTable
        Dim t As New DataTable
        Using cn As New OdbcConnection("DSN=" & Dsn)
            Dim da As New OdbcDataAdapter(sql, cn)
            da.Fill(t)
        End Using
        Return t
    End Function

    Public Shared Sub Exec(ByVal sql As String)
        Using cn As New OdbcConnection("DSN=" & Dsn)
            cn.Open()
            Run(cn, sql)
        End Using
    End Sub

    Private Shared Sub Run(ByVal cn As OdbcConnection, ByVal sql As String)
        Using cmd As New OdbcCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs body on an STA thread of its own. Every 150 ms a timer there hands each newly opened modal form to dialog
    ''' (a filter form, a report window), and answers a message box with the first of its buttons named in answers
    ''' (else its first button), keeping its text in messages.
    ''' </summary>
    Public Shared Sub OnUIThread(ByVal dialog As Action(Of Form), ByVal answers As String(), ByVal body As Action(Of List(Of String)))
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim messages As New List(Of String)
                Dim seen As New HashSet(Of Form)
                Dim timer As New Timer With {.Interval = 150}
                AddHandler timer.Tick,
                    Sub()
                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                            If f.GetType().Name = "MessageBoxForm" Then
                                messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                Dim buttons = f.Controls.OfType(Of Button)().ToList()
                                Dim pick = buttons.FirstOrDefault(Function(b) answers.Contains(b.Text.Replace("&", "")))
                                If pick Is Nothing Then pick = buttons(0)
                                pick.PerformClick()
                            ElseIf f.Modal AndAlso seen.Add(f) Then
                                Try
                                    dialog(f)
                                Catch ex As Exception
                                    If failure Is Nothing Then failure = ex
                                    f.Close()
                                End Try
                            End If
                        Next
                    End Sub
                timer.Start()
                Try
                    body(messages)
                Catch ex As Exception
                    If failure Is Nothing Then failure = ex
                Finally
                    timer.Stop()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                        f.Dispose()
                    Next
                End Try
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>A screen of the main form's panel, shown in a window as the panel shows it.</summary>
    Public Shared Function Host(ByVal screen As Control) As Form
        Dim f As New Form With {.Size = New Drawing.Size(900, 700)}
        f.Controls.Add(screen)
        f.Show()
        Pump()
        Return f
    End Function

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Shared Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub
End Class
