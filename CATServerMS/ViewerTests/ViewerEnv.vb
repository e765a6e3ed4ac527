Imports CATServerMS
Imports Microsoft.Win32

''' <summary>
''' What the viewer tests share: a Mono registry of their own (viewer.runsettings sets MONO_REGISTRY_PATH), a MariaDB database of their own (catdb_viewer, from the
''' shipped catdb.sql, reached through the CATDB DSN) with DBType 2 as the console sets it.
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
        clsGlobals.DBType = DBTypes.MySQL
    End Sub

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
End Class
