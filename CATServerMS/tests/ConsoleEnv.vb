Imports CATServerMS
Imports Microsoft.Win32

''' <summary>
''' What the console tests share: a Mono registry, a MariaDB database (catdb_console, from the shipped catdb.sql) and a
''' user DSN (CATCONSOLE, in an odbc.ini of the tests' own) that no other part uses; and the program started as its users start it.
''' </summary>
<CollectionDefinition("console", DisableParallelization:=True)>
Public Class ConsoleCollection
End Class

Public Class ConsoleEnv
    Public Const Dsn As String = "CATCONSOLE"
    Public Const Db As String = "catdb_console"
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "cat-console-tests-" & Process.GetCurrentProcess().Id)

    Shared Sub New()
        Directory.CreateDirectory(Dir)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"))
        File.WriteAllText(Path.Combine(Dir, "odbc.ini"), DsnSection(Dsn, Db))
        Environment.SetEnvironmentVariable("ODBCINI", Path.Combine(Dir, "odbc.ini"))
    End Sub

    ''' <summary>An empty CAT database (the schema alone) and no console settings.</summary>
    Public Shared Sub Reset()
        TestDatabase.Create("Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;User=cat;Password=cat;Option=3", Db)
        Registry.LocalMachine.DeleteSubKeyTree("Software\SyvaVex\Settings", False)
        Settings().Refresh()
        clsGlobals.DefDSN = ""
        clsGlobals.DBType = DBTypes.MS_Access
        clsGlobals.SCV = New CATSERVERDLL2Lib.Validator
    End Sub

    ''' <summary>Reset, then the engine's own initialization of the database with a root password.</summary>
    Public Shared Sub Initialized(ByVal rootPassword As String)
        Reset()
        clsGlobals.DefDSN = Dsn
        clsGlobals.SCV.DSN = Dsn
        clsGlobals.SCV.DBType = CATSERVERDLL2Lib.DBTypeEnum.MYSQL
        Assert.Equal(0, clsGlobals.SCV.Initialize(rootPassword))
    End Sub

    ''' <summary>
    ''' Starts the program as its users do (its entry point: the application framework, splash and main form) on a UI
    ''' thread with the dialog answerer, and returns its main form once it is shown; the caller drives it with Invoke.
    ''' </summary>
    Public Shared Function StartProgram(ByVal messages As List(Of String), ByVal answers As List(Of String), ByRef ui As Threading.Thread) As Form
        Dim t As New Threading.Thread(
            Sub()
                Answerer(messages, answers, Nothing)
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
End Class
