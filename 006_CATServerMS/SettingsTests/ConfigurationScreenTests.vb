Imports CATServerMS
Imports Env = CATServerMS.SettingsTests.SettingsEnv

''' <summary>
''' The System Configuration screens, System Settings and Reset Installation, each opened from the console's tree; every
''' save is read back the way its reader reads it (the RADIUS server's GlobalValues, the web service's settings file, the
''' engine, the console's next start).
''' </summary>
Public Class ConfigurationScreenTests

    <Fact>
    Public Sub AdditionalPassword_fixed_password_is_saved_for_the_radius_server_and_the_web_service()
        Env.Initialized("ADAuthDomainPath", "LDAP://127.0.0.1/dc=example,dc=test", "EnableCATAPIServices", "True")
        Env.OnScreen("myConfigureAdditionalPW",
            Sub(p, ui)
                Env.Find(Of RadioButton)(p, "rbUseFixedPW").Checked = True
                Env.Find(Of TextBox)(p, "txtPWSeparator").Text = "5"
                Env.Find(Of TextBox)(p, "ADPath_Txt").Text = ""
                Env.Click(p, "pbSaveSettings")
                Assert.StartsWith("You must enter a valid LDAP domain path", ui.Messages.Last())
                Env.Find(Of TextBox)(p, "ADPath_Txt").Text = "LDAP://127.0.0.1/dc=example,dc=test"
                Env.Click(p, "pbSaveSettings")
                Assert.Equal("Settings saved.", ui.Messages.Last())
            End Sub)
        Env.RadiusLoad()
        Assert.Equal("True", LANTATRA.Utils.GlobalValues.UsingFixedPW)
        Assert.Equal("False", LANTATRA.Utils.GlobalValues.ADAuthEnabled)
        Assert.Equal("5", LANTATRA.Utils.GlobalValues.ADPWSeparator)
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        Assert.True(ws.UsingFixedPW)
        Assert.Equal("5", ws.ADAuthSeparator)
        Assert.Equal(1, CInt(Env.Scalar("SELECT COUNT(*) FROM EventLog WHERE EventID = 99 AND Description LIKE '%Changed system settings to Using additional Password%'")))
    End Sub

    <Fact>
    Public Sub WebServices_save_checks_the_admin_and_the_url_and_the_test_asks_the_running_service()
        Env.Initialized()
        Const Port As Integer = 18719
        Dim url As String = "http://localhost:" & Port & "/CATASAPIService/Service.asmx"
        Dim host As Process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" {2} /CATASAPIService",
            Path.Combine(Env.Root, "stubs", "webhost", "bin", "WebHost.exe"), Path.Combine(Env.Root, "003_part", "src"), Port)) With {.UseShellExecute = False})
        Try
            Env.OnScreen("myConfigureWebServices",
                Sub(p, ui)
                    Env.Find(Of CheckBox)(p, "ckEnableCATASAPISevice").Checked = True
                    Env.Find(Of TextBox)(p, "txtSyvaVexServicePassword").Text = "Svc#1"
                    Env.Find(Of TextBox)(p, "txtSyvaVexServicePasswordRetype").Text = "Svc#1"
                    Env.Find(Of TextBox)(p, "txtCATASAPIServicesURL").Text = "http://localhost:" & Port & "/Service.asmx"
                    Env.Click(p, "pbSaveSettings")
                    Assert.StartsWith("The selected folder for CAT AS Web Services is not on the path", ui.Messages.Last())
                    Env.Find(Of TextBox)(p, "txtCATASAPIServicesURL").Text = url
                    Env.Find(Of TextBox)(p, "txtAdminPW").Text = "Wrong#1"
                    Env.Find(Of TextBox)(p, "txtRetypePW").Text = "Wrong#1"
                    Env.Click(p, "pbSaveSettings")
                    Assert.Equal("Admin PW is incorrect. Please enter a valid Admin Password.", ui.Messages.Last())
                    Assert.False(File.Exists(Env.WsFile))

                    ' The web service's own admin, made as the Identity Manager makes identities (the default password).
                    Assert.Equal(0, clsGlobals.SCV.CreateUser(clsGlobals.globaladms, "wsadmin", "WS Admin", "", "NoPassword", True, ""))
                    Env.Find(Of TextBox)(p, "txtAdminID").Text = "wsadmin"
                    Env.Find(Of TextBox)(p, "txtAdminPW").Text = "NoPassword"
                    Env.Find(Of TextBox)(p, "txtRetypePW").Text = "NoPassword"
                    Env.Click(p, "pbSaveSettings")
                    Assert.Equal("CAT AS Web Service Settings Saved.", ui.Messages.Last())

                    For i As Integer = 1 To 40
                        If New Net.Sockets.TcpClient().ConnectAsync("127.0.0.1", Port).Wait(250) Then Exit For
                        Threading.Thread.Sleep(250)
                    Next
                    Env.Click(p, "pbTestService")
                    Assert.Equal("CAT AS API Service test was successful." & vbCrLf, ui.Messages.Last())
                End Sub)
        Finally
            host.Kill()
        End Try
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        Assert.True(ws.EnableCATAPIServices)
        Assert.Equal("wsadmin", ws.AdminID)
        Assert.Equal("Svc#1", ws.SyvaVexServicePassword)
        Assert.Equal(Env.Dsn, ws.DefDSN)
        Assert.Equal(url, ws.CATASAPIServiceURL)
        Assert.Equal(url, Env.Reloaded().CATASAPIServicesURL)
    End Sub
End Class
