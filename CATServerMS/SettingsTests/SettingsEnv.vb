Imports CATServerMS
Imports Microsoft.Win32

''' <summary>
''' What the settings tests share: a Mono registry and a web-service settings file of their own, a database of their own
''' (catdb_settings through the CATDB DSN), the stand-ins (SMTP sink, SMS gateway, web-service host), and a UI thread that
''' shows one System Configuration screen as the main form's panel holds it, after the wizard and the admin's login.
''' </summary>
Public Class SettingsEnv
    Public Const Db As String = "catdb_settings"
    Public Const Dsn As String = "CATDB;Database=" & Db
    Public Const RootPW As String = "Set#Root1"
    Public Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "cat-settings-" & Process.GetCurrentProcess().Id)
    Public Shared ReadOnly WsFile As String = Path.Combine(Dir, "Settings.xml")
    Public Shared ReadOnly Inputs As New Queue(Of String)

    Shared Sub New()
        Directory.CreateDirectory(Dir)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"))
        Environment.SetEnvironmentVariable("CATASAPI_SETTINGS_FILE", WsFile)
        Bash("bash stubs/smtp-sink/start.sh; bash stubs/sms-gateway/start.sh; bash stubs/webhost/start.sh")
    End Sub

    Public Shared Sub Bash(ByVal cmd As String)
        Process.Start(New ProcessStartInfo("bash", "-c """ & cmd & """") With {.WorkingDirectory = RepoRoot(), .UseShellExecute = False}).WaitForExit()
    End Sub

    ''' <summary>A new clsAppRegistry: what the console reads at its next start.</summary>
    Public Shared Function Reloaded() As Object
        Return Activator.CreateInstance(GetType(clsGlobals).Assembly.GetType("CATServerMS.clsAppRegistry"), True)
    End Function

    ''' <summary>The web-service settings as the web service loads them.</summary>
    Public Shared Function WebService() As CATUtilities.clsWebService
        Dim ws As New CATUtilities.clsWebService("")
        Assert.True(ws.LoadValues(), ws.ErrorMsg)
        Return ws
    End Function

    ''' <summary>The settings key loaded as the RADIUS server (LANTATRA.Utils GlobalValues) loads it.</summary>
    Public Shared Sub RadiusLoad()
        LANTATRA.Utils.GlobalValues.loadGlobalVauesFromRegistry()
    End Sub

    ''' <summary>
    ''' A new database loaded from catdb.sql and initialized by the engine, the settings of a finished wizard in the registry,
    ''' no web-service settings file, and the console's state after its admin logged in.
    ''' </summary>
    Public Shared Sub Initialized(ByVal ParamArray registryValues() As String)
        TestDatabase.Create("DSN=CATDB", Db)
        If File.Exists(WsFile) Then File.Delete(WsFile)
        Registry.LocalMachine.DeleteSubKeyTree("Software\SyvaVex\Settings", False)
        Dim k As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings")
        For Each nv As String() In {({"DefDSN", Dsn}), ({"DBType", "2"}), ({"Password", "YES"}), ({"CompanyName", "Settings Test Ltd"}), ({"MaxLoginTries", "0"})}
            k.SetValue(nv(0), nv(1))
        Next
        For i As Integer = 0 To registryValues.Length - 1 Step 2
            k.SetValue(registryValues(i), registryValues(i + 1))
        Next
        ' The RADIUS server's service entry, which LANTATRA.Utils GlobalValues reads last.
        Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\CATRADIUSAuthServer").SetValue("ImagePath", "LANTATRARadius.exe")
        Settings().Refresh()
        clsGlobals.SCV = New CATSERVERDLL2Lib.Validator With {.DSN = Dsn, .DBType = CATSERVERDLL2Lib.DBTypeEnum.MYSQL}
        Assert.Equal(0, clsGlobals.SCV.Initialize(RootPW))
    End Sub

    Private Shared Sub LoggedIn()
        clsGlobals.DefDSN = Dsn
        clsGlobals.DBType = DBTypes.MySQL
        clsGlobals.AdminID = "root"
        clsGlobals.AdminPW = RootPW
        Assert.True(clsGlobals.StartAdminSession())
        clsGlobals.SystemIsInitialized = True
    End Sub

    ''' <summary>
    ''' Opens the screen that the console's tree node loads into its panel (the class named screen), after the wizard and
    ''' the admin's login, in a window on a thread of its own (OnUI), and hands it to body; a password or input box gets the
    ''' next of Inputs and OK.
    ''' </summary>
    Public Shared Sub OnScreen(ByVal screen As String, ByVal body As Action(Of Control, List(Of String), List(Of String)))
        OnUI(Sub(messages, answers)
                 LoggedIn()
                 body(Host(CType(Activator.CreateInstance(GetType(clsGlobals).Assembly.GetType("CATServerMS." & screen)), Control)), messages, answers)
             End Sub,
             Sub(f)
                 If Inputs.Count = 0 Then Return
                 f.Controls.Find("txtAdminPW", True).Concat(f.Controls.OfType(Of TextBox)()).First().Text = Inputs.Dequeue()
                 f.Controls.Find("OK_Button", True).Concat(f.Controls.OfType(Of Button)().Where(Function(b) b.Text = "OK")).Cast(Of Button).First().PerformClick()
             End Sub)
    End Sub

    Public Shared Sub Click(ByVal parent As Control, ByVal name As String)
        Find(Of Button)(parent, name).PerformClick()
        Pump()
    End Sub
End Class
