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
    Public Const SinkDir As String = "/tmp/smtp-sink/new"
    Public Const GatewayDir As String = "/tmp/sms-gateway"
    Public Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "cat006-settings-" & Process.GetCurrentProcess().Id)
    Public Shared ReadOnly WsFile As String = Path.Combine(Dir, "Settings.xml")
    Public Shared ReadOnly Root As String = TestDatabase.RepoRoot()

    Shared Sub New()
        Directory.CreateDirectory(Dir)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"))
        Environment.SetEnvironmentVariable("CATASAPI_SETTINGS_FILE", WsFile)
        Bash("bash stubs/smtp-sink/start.sh; bash stubs/sms-gateway/start.sh; bash stubs/webhost/start.sh")
    End Sub

    Public Shared Sub Bash(ByVal cmd As String)
        Dim p As Process = Process.Start(New ProcessStartInfo("bash", "-c """ & cmd & """") With {.WorkingDirectory = Root, .UseShellExecute = False})
        p.WaitForExit()
    End Sub

    ''' <summary>The console's settings object (clsGlobals.MySettings).</summary>
    Public Shared Function Settings() As Object
        Return GetType(clsGlobals).GetField("MySettings", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
    End Function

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

    ''' <summary>The settings key loaded as the RADIUS server (002 GlobalValues) loads it.</summary>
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
        ' The RADIUS server's service entry, which 002 GlobalValues reads last.
        Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\CATRADIUSAuthServer").SetValue("ImagePath", "LANTATRARadius.exe")
        Settings().Refresh()
        clsGlobals.SCV = New CATSERVERDLL2Lib.Validator With {.DSN = Dsn, .DBType = CATSERVERDLL2Lib.DBTypeEnum.dbtMySQL}
        Assert.Equal(0, clsGlobals.SCV.Initialize(RootPW))
    End Sub

    Private Shared Sub LoggedIn()
        clsGlobals.DefDSN = Dsn
        clsGlobals.DBType = 2
        clsGlobals.AdminID = "root"
        clsGlobals.AdminPW = RootPW
        Assert.True(clsGlobals.StartAdminSession())
        clsGlobals.SystemIsInitialized = True
    End Sub

    Public Shared Function Scalar(ByVal sql As String) As Object
        Using cn As New OdbcConnection("DSN=" & Dsn), cmd As New OdbcCommand(sql, cn)
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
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

    Public Shared Function Setting(ByVal name As String) As Object
        Using k As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\SyvaVex\Settings")
            Return If(k Is Nothing, Nothing, k.GetValue(name))
        End Using
    End Function

    ''' <summary>The newest file in folder that contains text, or "" when none comes within a few seconds.</summary>
    Public Shared Function Received(ByVal folder As String, ByVal text As String) As String
        For i As Integer = 1 To 20
            If Directory.Exists(folder) Then
                For Each f As String In Directory.GetFiles(folder).OrderByDescending(Function(x) File.GetLastWriteTimeUtc(x))
                    Dim s As String = File.ReadAllText(f)
                    If s.Contains(text) Then Return s
                Next
            End If
            Threading.Thread.Sleep(250)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Opens the screen that the console's tree node loads into its panel (the class named screen), after the wizard and
    ''' the admin's login, in a window on a thread of its own, and hands it to body. A timer answers the dialogs: a message
    ''' box with the first button whose text is in Answers (else its first), its text kept in Messages; a password or input
    ''' box gets the next of Inputs and OK.
    ''' </summary>
    Public Shared Sub OnScreen(ByVal screen As String, ByVal body As Action(Of Control, Ui))
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim ui As New Ui
                Dim timer As New Timer With {.Interval = 150}
                AddHandler timer.Tick, AddressOf ui.Answer
                timer.Start()
                Try
                    LoggedIn()
                    ui.Main = New Form With {.Size = New Drawing.Size(900, 700)}
                    Dim panel As Control = CType(Activator.CreateInstance(GetType(clsGlobals).Assembly.GetType("CATServerMS." & screen)), Control)
                    ui.Main.Controls.Add(panel)
                    ui.Main.Show()
                    Pump()
                    body(panel, ui)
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

    Public Class Ui
        Public Main As Form
        Public ReadOnly Messages As New List(Of String)
        Public ReadOnly Answers As New List(Of String)
        Public ReadOnly Inputs As New Queue(Of String)

        Public Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                Select Case f.GetType().Name
                    Case "frmWelcomeForm"
                        Find(Of Button)(f, "Continue_PB").PerformClick()
                    Case "MessageBoxForm"
                        Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                        Dim buttons As List(Of Button) = f.Controls.OfType(Of Button)().ToList()
                        Dim pick As Button = buttons.FirstOrDefault(Function(b) Answers.Contains(b.Text.Replace("&", "")))
                        If pick Is Nothing Then pick = buttons(0)
                        pick.PerformClick()
                    Case "frmAdminPassword", "Form"
                        If Inputs.Count > 0 And f IsNot Main Then
                            f.Controls.Find("txtAdminPW", True).Concat(f.Controls.OfType(Of TextBox)()).First().Text = Inputs.Dequeue()
                            f.Controls.Find("OK_Button", True).Concat(f.Controls.OfType(Of Button)().Where(Function(b) b.Text = "OK")).Cast(Of Button).First().PerformClick()
                        End If
                End Select
            Next
        End Sub
    End Class

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Shared Sub Click(ByVal parent As Control, ByVal name As String)
        Find(Of Button)(parent, name).PerformClick()
        Pump()
    End Sub

    Public Shared Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub
End Class
