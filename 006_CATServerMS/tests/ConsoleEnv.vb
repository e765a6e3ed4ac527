Imports CATServerMS
Imports Microsoft.Win32

''' <summary>
''' What the console tests share: a Mono registry, a MariaDB database (catdb006t, from the shipped catdb.sql) and a
''' user DSN (CATT006, in an odbc.ini of the tests' own) that no other part uses; and the UI thread the screens run on.
''' </summary>
<CollectionDefinition("console", DisableParallelization:=True)>
Public Class ConsoleCollection
End Class

Public Class ConsoleEnv
    Public Const Dsn As String = "CATT006"
    Public Const Db As String = "catdb006t"
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "cat006-tests-" & Process.GetCurrentProcess().Id)

    Shared Sub New()
        Directory.CreateDirectory(Dir)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"))
        File.WriteAllText(Path.Combine(Dir, "odbc.ini"), "[" & Dsn & "]" & vbLf & "Description=CAT console tests" & vbLf & _
            "Driver=MariaDB Unicode" & vbLf & "Server=127.0.0.1" & vbLf & "Port=3306" & vbLf & "Database=" & Db & vbLf & _
            "User=cat" & vbLf & "Password=cat" & vbLf & "Option=3" & vbLf)
        Environment.SetEnvironmentVariable("ODBCINI", Path.Combine(Dir, "odbc.ini"))
    End Sub

    ''' <summary>An empty CAT database (the schema alone) and no console settings.</summary>
    Public Shared Sub Reset()
        TestDatabase.Create("Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;User=cat;Password=cat;Option=3", Db)
        Registry.LocalMachine.DeleteSubKeyTree("Software\SyvaVex\Settings", False)
        Dim settings As Object = GetType(clsGlobals).GetField("MySettings", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        settings.Refresh()
        clsGlobals.DefDSN = ""
        clsGlobals.DBType = 0
        clsGlobals.SCV = New CATSERVERDLL2Lib.Validator
    End Sub

    ''' <summary>Reset, then the engine's own initialization of the database with a root password.</summary>
    Public Shared Sub Initialized(ByVal rootPassword As String)
        Reset()
        clsGlobals.DefDSN = Dsn
        clsGlobals.SCV.DSN = Dsn
        clsGlobals.SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.dbMySQL
        Assert.Equal(0, clsGlobals.SCV.Initialize(rootPassword))
    End Sub

    Public Shared Function Scalar(ByVal sql As String) As Object
        Using cn As New OdbcConnection("DSN=" & Dsn)
            cn.Open()
            Return New OdbcCommand(sql, cn).ExecuteScalar()
        End Using
    End Function

    Public Shared Sub Exec(ByVal sql As String)
        Using cn As New OdbcConnection("DSN=" & Dsn)
            cn.Open()
            Run(cn, sql)
        End Using
    End Sub

    Public Shared Function Setting(ByVal name As String) As Object
        Dim k As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\SyvaVex\Settings")
        If k Is Nothing Then Return Nothing
        Return k.GetValue(name)
    End Function

    Private Shared Sub Run(ByVal cn As OdbcConnection, ByVal sql As String)
        Using cmd As New OdbcCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' A timer for the UI thread that answers the modal dialogs the program opens: the welcome form's Continue, and a
    ''' message box with the first of answers that it offers (else its first button), keeping its text in messages.
    ''' </summary>
    Private Shared Function Answerer(ByVal messages As List(Of String), ByVal answers As List(Of String)) As Timer
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name = "frmWelcomeForm" Then
                        CType(f.Controls.Find("Continue_PB", True)(0), Button).PerformClick()
                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                        SyncLock messages
                            messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                        End SyncLock
                        Dim buttons = f.Controls.OfType(Of Button)().ToList()
                        Dim pick = buttons.FirstOrDefault(Function(b) answers.Contains(b.Text.Replace("&", "")))
                        If pick Is Nothing Then pick = buttons(0)
                        pick.PerformClick()
                    End If
                Next
            End Sub
        Return timer
    End Function

    ''' <summary>Runs body on a UI thread of its own, with the dialog answerer; a failure is raised on the caller's thread.</summary>
    Public Shared Sub OnUIThread(ByVal body As Action(Of List(Of String), List(Of String)))
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim messages As New List(Of String)
                Dim answers As New List(Of String)
                Dim timer As Timer = Answerer(messages, answers)
                timer.Start()
                Try
                    body(messages, answers)
                Catch ex As Exception
                    failure = ex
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

    ''' <summary>
    ''' Starts the program as its users do (its entry point: the application framework, splash and main form) on a UI
    ''' thread with the dialog answerer, and returns its main form once it is shown; the caller drives it with Invoke.
    ''' </summary>
    Public Shared Function StartProgram(ByVal messages As List(Of String), ByVal answers As List(Of String), ByRef ui As Threading.Thread) As Form
        Dim t As New Threading.Thread(
            Sub()
                Answerer(messages, answers).Start()
                GetType(clsGlobals).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ui = t
        For i As Integer = 1 To 300
            Threading.Thread.Sleep(100)
            ' Shown, and its start (welcome form, first panel) finished.
            Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
            Dim main As Form = open.FirstOrDefault(Function(f) f.Name = "frmMainForm" AndAlso f.Visible)
            If main IsNot Nothing AndAlso open.Count = 1 AndAlso main.Controls.Find("MyPanel", True)(0).Controls.Count > 0 Then Return main
        Next
        Throw New TimeoutException("The main form was not shown.")
    End Function

    ''' <summary>
    ''' Runs action on the program's UI thread and waits for it; its failure is raised here.
    ''' </summary>
    Public Shared Sub OnProgram(ByVal main As Form, ByVal action As Action)
        main.EndInvoke(main.BeginInvoke(action))
    End Sub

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
