Imports Microsoft.Win32

' What the AD tests share: the directory stand-in, a database of their own (catdb_adsync, DSN CATADSYNC; a sync run
' disables or deletes every identity the directory lacks, so it never runs on the shared catdb) and a registry folder
' of their own. The test classes that use it are in one collection, so they run one after another.
Friend Module TestEnv

    Public Const DSN As String = "CATADSYNC"
    Public Const RootPW As String = "RootPass1"
    Public Const ADPath As String = "LDAP://127.0.0.1/DC=example,DC=com"
    Public ReadOnly ConsoleAsm As Assembly = Assembly.LoadFrom(Path.Combine(RepoRoot(), "bin", "CATServerMS.exe"))
    Public ReadOnly LogPath As String = Path.Combine(Path.GetTempPath(), "adsync-tests", "CATSyncLog.txt")

    Sub New()
        Dim regFolder As String = Path.Combine(Path.GetTempPath(), "adsync-tests", "registry")
        If Directory.Exists(regFolder) Then Directory.Delete(regFolder, True)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", regFolder)
        TestDatabase.Create("DSN=CATDB", "catdb_adsync")
        If Not File.ReadAllText("/etc/odbc.ini").Contains("[" & DSN & "]") Then
            File.AppendAllText("/etc/odbc.ini", vbLf & DsnSection(DSN, "catdb_adsync"))
        End If
    End Sub

    ' An initialized database holding only root, an empty settings key, an empty log.
    Public Sub Reset()
        Sql("DELETE FROM Users")
        Sql("DELETE FROM EventLog")
        Sql("DELETE FROM Server")
        Dim v As New CATSERVERDLL2Lib.Validator With {.DSN = DSN}
        Assert.Equal(0, v.Initialize(RootPW))
        Directory.CreateDirectory(Path.GetDirectoryName(LogPath))
        File.WriteAllText(LogPath, "")
        Registry.LocalMachine.DeleteSubKeyTree("Software\SyvaVex\Settings", False)
    End Sub

    ' The console's settings (clsAppRegistry), as its screens save them.
    Public Function ConsoleSettings() As Object
        Return Activator.CreateInstance(ConsoleAsm.GetType("CATServerMS.clsAppRegistry", True))
    End Function

    Public Sub SetReg(ByVal ParamArray nameValues() As String)
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings")
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                k.SetValue(nameValues(i), nameValues(i + 1))
            Next
        End Using
    End Sub

    Public Function Logins() As String()
        Return Query("SELECT LoginName FROM Users ORDER BY LoginName").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
    End Function

    Public Function Events() As String()
        Return Query("SELECT Description FROM EventLog").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
    End Function

    Public Function UserRow(ByVal login As String) As DataRow
        Dim t As DataTable = Query("SELECT FullName, Email, SMSNumber, OrgUnit, ADGroup, UserAuthLevel, Enabled + 0 AS Enabled, " &
                                   "Administrator + 0 AS Administrator FROM Users WHERE LoginName = ?", login)
        Assert.Equal(1, t.Rows.Count)
        Return t.Rows(0)
    End Function

    Public Function Query(ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
        Using cn As New OdbcConnection("DSN=" & DSN), cmd As New OdbcCommand(sql, cn)
            For Each a As Object In args
                cmd.Parameters.AddWithValue("p", a)
            Next
            Dim t As New DataTable
            cn.Open()
            Using r As OdbcDataReader = cmd.ExecuteReader()
                t.Load(r)
            End Using
            Return t
        End Using
    End Function

    Public Sub Sql(ByVal sql As String, ByVal ParamArray args() As Object)
        Using cn As New OdbcConnection("DSN=" & DSN), cmd As New OdbcCommand(sql, cn)
            For Each a As Object In args
                cmd.Parameters.AddWithValue("p", a)
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Module
