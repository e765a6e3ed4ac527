''' <summary>
''' What the VB test projects share (linked into each): the checkout's root, a MariaDB database of a test project's
''' own, created afresh from the shipped schema (CATSERVERDLL2Lib/catdb.sql), with queries on the one made last, its
''' odbc.ini section, and the messages the stand-ins received.
''' </summary>
Public Module TestDatabase
    Public Const SinkDir As String = "/tmp/smtp-sink/new"
    Public Const GatewayDir As String = "/tmp/sms-gateway"
    Private Cn As String

    Public Function RepoRoot() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(dir, "CATSERVERDLL2Lib", "catdb.sql"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return dir
    End Function

    ''' <summary>Drops and creates db over the given ODBC connection string and loads the schema into it.</summary>
    Public Sub Create(ByVal connection As String, ByVal db As String)
        Cn = connection & ";Database=" & db
        Dim schema As String = String.Join(vbLf, File.ReadAllLines(Path.Combine(RepoRoot(), "CATSERVERDLL2Lib", "catdb.sql")).Where(Function(l) Not l.TrimStart().StartsWith("--")))
        Using cn As New OdbcConnection(connection)
            cn.Open()
            For Each stmt As String In ("DROP DATABASE IF EXISTS " & db & ";CREATE DATABASE " & db & ";USE " & db & ";" & schema).Split(";"c)
                If stmt.Trim().Length > 0 Then
                    Using cmd As New OdbcCommand(stmt, cn)
                        cmd.ExecuteNonQuery()
                    End Using
                End If
            Next
        End Using
    End Sub

    ''' <summary>What sql reads from the database Create made last (no rows for a statement that reads none).</summary>
    Public Function Rows(ByVal sql As String) As DataTable
        Dim t As New DataTable
        Using da As New OdbcDataAdapter(sql, Cn)
            da.Fill(t)
        End Using
        Return t
    End Function

    Public Function Scalar(ByVal sql As String) As Object
        Return Rows(sql).Rows(0)(0)
    End Function

    Public Sub Exec(ByVal sql As String)
        Rows(sql)
    End Sub

    ''' <summary>The odbc.ini section of a DSN on db (MariaDB on 127.0.0.1, user cat).</summary>
    Public Function DsnSection(ByVal dsn As String, ByVal db As String) As String
        Return "[" & dsn & "]" & vbLf & "Driver=MariaDB Unicode" & vbLf & "Server=127.0.0.1" & vbLf & "Port=3306" & vbLf &
               "Database=" & db & vbLf & "User=cat" & vbLf & "Password=cat" & vbLf & "Option=3" & vbLf
    End Function

    ''' <summary>The newest file in folder or below that contains text, or "" when none comes within a few seconds.</summary>
    Public Function Received(ByVal folder As String, ByVal text As String) As String
        For i As Integer = 1 To 20
            If Directory.Exists(folder) Then
                For Each f As String In Directory.GetFiles(folder, "*", SearchOption.AllDirectories).OrderByDescending(Function(x) File.GetLastWriteTimeUtc(x))
                    Dim s As String = File.ReadAllText(f)
                    If s.Contains(text) Then Return s
                Next
            End If
            Threading.Thread.Sleep(250)
        Next
        Return ""
    End Function
End Module
