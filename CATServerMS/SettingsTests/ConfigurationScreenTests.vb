Imports CATServerMS
Imports Env = CATServerMS.SettingsTests.SettingsEnv

''' <summary>
''' The System Configuration screens, System Settings and Reset Installation, each as the console's panel holds it; every
''' save is read back the way its reader reads it (the RADIUS server's GlobalValues, the web service's settings file, the
''' engine, the console's next start).
''' </summary>
Public Class ConfigurationScreenTests

    <Fact>
    Public Sub AdditionalPassword_fixed_password_is_saved_for_the_radius_server_and_the_web_service()
        ' Starts with an LDAP path already stored and the web-service API enabled.
        Env.Initialized("ADAuthDomainPath", "LDAP://127.0.0.1/dc=example,dc=test", "EnableCATAPIServices", "True")
        Env.OnScreen("myConfigureAdditionalPW",
            Sub(p, messages, answers)
                Find(Of RadioButton)(p, "rbUseFixedPW").Checked = True
                Find(Of TextBox)(p, "txtPWSeparator").Text = "5"
                ' An empty LDAP path is refused even with the fixed password chosen; the same path
                ' typed back is accepted.
                Find(Of TextBox)(p, "ADPath_Txt").Text = ""
                Env.Click(p, "pbSaveSettings")
                Assert.StartsWith("You must enter a valid LDAP domain path", messages.Last())
                Find(Of TextBox)(p, "ADPath_Txt").Text = "LDAP://127.0.0.1/dc=example,dc=test"
                Env.Click(p, "pbSaveSettings")
                Assert.Equal("Settings saved.", messages.Last())
            End Sub)
        ' RadiusLoad reloads GlobalValues from what was saved; they hold strings, so the flags
        ' compare as "True" and "False", and choosing the fixed password leaves AD authentication
        ' off.
        Env.RadiusLoad()
        Assert.Equal("True", LANTATRA.Utils.GlobalValues.UsingFixedPW)
        Assert.Equal("False", LANTATRA.Utils.GlobalValues.ADAuthEnabled)
        Assert.Equal("5", LANTATRA.Utils.GlobalValues.ADPWSeparator)
        ' The web-service settings file receives the same choice, with the separator stored as
        ' ADAuthSeparator.
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        Assert.True(ws.UsingFixedPW)
        Assert.Equal("5", ws.ADAuthSeparator)
        ' Exactly one EventID 99 entry describes this change.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM EventLog WHERE EventID = 99 AND Description LIKE '%Changed system settings to Using additional Password%'")))
    End Sub

    <Fact>
    Public Sub WebServices_save_checks_the_admin_and_the_url_and_the_test_asks_the_running_service()
        Env.Initialized()
        ' The host is started on this port as a separate mono process, serving CATASAPIService/src
        ' under the virtual path /CATASAPIService, so url names its Service.asmx.
        Const Port As Integer = 18719
        Dim url As String = "http://localhost:" & Port & "/CATASAPIService/Service.asmx"
        ' WebHost.exe gets the source folder, the port and the virtual path as arguments; both
        ' paths are quoted for spaces.
        Dim host As Process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" {2} /CATASAPIService",
            Path.Combine(RepoRoot(), "stubs", "webhost", "bin", "WebHost.exe"), Path.Combine(RepoRoot(), "CATASAPIService", "src"), Port)) With {.UseShellExecute = False})
        Try
            Env.OnScreen("myConfigureWebServices",
                Sub(p, messages, answers)
                    Find(Of CheckBox)(p, "ckEnableCATASAPISevice").Checked = True
                    Find(Of TextBox)(p, "txtSyvaVexServicePassword").Text = "Svc#1"
                    Find(Of TextBox)(p, "txtSyvaVexServicePasswordRetype").Text = "Svc#1"
                    ' A URL without the /CATASAPIService path is refused.
                    Find(Of TextBox)(p, "txtCATASAPIServicesURL").Text = "http://localhost:" & Port & "/Service.asmx"
                    Env.Click(p, "pbSaveSettings")
                    Assert.StartsWith("The selected folder for CAT AS Web Services is not on the path", messages.Last())
                    Find(Of TextBox)(p, "txtCATASAPIServicesURL").Text = url
                    ' A wrong admin password is refused and, as the check after it shows, no
                    ' settings file is written.
                    Find(Of TextBox)(p, "txtAdminPW").Text = "Wrong#1"
                    Find(Of TextBox)(p, "txtRetypePW").Text = "Wrong#1"
                    Env.Click(p, "pbSaveSettings")
                    Assert.Equal("Admin PW is incorrect. Please enter a valid Admin Password.", messages.Last())
                    Assert.False(File.Exists(Env.WsFile))

                    ' The web service's own admin, made as the Identity Manager makes identities (the default password).
                    Assert.Equal(0, clsGlobals.SCV.CreateUser(clsGlobals.globaladms, "wsadmin", "WS Admin", "", "NoPassword", True, ""))
                    Find(Of TextBox)(p, "txtAdminID").Text = "wsadmin"
                    Find(Of TextBox)(p, "txtAdminPW").Text = "NoPassword"
                    Find(Of TextBox)(p, "txtRetypePW").Text = "NoPassword"
                    Env.Click(p, "pbSaveSettings")
                    Assert.Equal("CAT AS Web Service Settings Saved.", messages.Last())

                    ' Waits for the host to accept connections: up to 40 tries, each a connect of
                    ' at most 250 ms and a 250 ms pause, about 20 seconds in all.
                    For i As Integer = 1 To 40
                        If New Net.Sockets.TcpClient().ConnectAsync("127.0.0.1", Port).Wait(250) Then Exit For
                        Threading.Thread.Sleep(250)
                    Next
                    ' The test button calls the running service at the saved URL.
                    Env.Click(p, "pbTestService")
                    Assert.Equal("CAT AS API Service test was successful." & vbCrLf, messages.Last())
                End Sub)
        Finally
            ' Killed in Finally so the host ends even when an assertion fails.
            host.Kill()
        End Try
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        Assert.True(ws.EnableCATAPIServices)
        Assert.Equal("wsadmin", ws.AdminID)
        Assert.Equal("Svc#1", ws.SyvaVexServicePassword)
        ' Saving the screen also writes the console's DSN into the settings file.
        Assert.Equal(Env.Dsn, ws.DefDSN)
        Assert.Equal(url, ws.CATASAPIServiceURL)
        ' The URL is kept both in the settings file and in the console's reloaded settings.
        Assert.Equal(url, Env.Reloaded().CATASAPIServicesURL)
        ' Opened again, the screen shows the stored web-service DSN and database type.
        ws.WebServiceDSN = Env.Dsn : ws.WebServiceDBType = DBTypes.MS_SQL
        Assert.True(ws.SaveSettings(), ws.ErrorMsg)
        Env.OnScreen("myConfigureWebServices",
            Sub(p, messages, answers)
                Assert.Equal(Env.Dsn, Find(Of TextBox)(p, "txtWebServiceDSN").Text)
                Assert.Equal(0, Find(Of ComboBox)(p, "pdWebServiceDBType").SelectedIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub SendingSMS_save_reaches_the_readers_and_the_test_sends_through_the_gateway_and_by_email()
        Env.Initialized("EnableSendOTPService", "True", "EnableUsingASP", "True", "UsingASPURL", "http://127.0.0.1:8025/sms",
                        "SMTPHost", "127.0.0.1", "FromEmail", "cat@example.test")
        ' Ticks make the message text unique to this run, so the search in the gateway and sink
        ' folders finds only these messages.
        Dim tag As String = "SMS " & Now.Ticks
        Env.OnScreen("myConfigureSendingSMS",
            Sub(p, messages, answers)
                Find(Of CheckBox)(p, "ckEnableSMSServices").Checked = True
                Find(Of RadioButton)(p, "rbUseASP").Checked = True
                Find(Of TextBox)(p, "txtSMSEmailParameters").Text = "&fromemail=sms@example.test&email2smsext=@sms.example.test"
                Env.Click(p, "pbSaveSMSSettings")
                Assert.Equal("Sending SMS settings saved.", messages.Last())
                ' With no number filled in, the test send is refused.
                Env.Click(p, "pbTestSMSSend")
                Assert.Equal("Please enter a valid cellular number.", messages.Last())

                Find(Of TextBox)(p, "txtTestCellNum").Text = "+15550107"
                ' Three tries in a row each reach the gateway.
                For i As Integer = 1 To 3
                    Find(Of TextBox)(p, "txtTestMsg").Text = tag & " by gateway " & i
                    Env.Click(p, "pbTestSMSSend")
                    ' The plus sign goes out URL-encoded as %2B and reaches the gateway as +.
                    Assert.StartsWith("Running: http://127.0.0.1:8025/sms?cellularno=%2B15550107&smsmessage=", messages.Last())
                    Assert.EndsWith(" Got the result: RC=0", messages.Last())
                    Assert.Contains("cellularno=+15550107", Received(GatewayDir, tag & " by gateway " & i))
                Next

                ' The switch to email happens after the save, so the readers below still see the
                ' gateway choice while the test send uses email.
                Find(Of RadioButton)(p, "rbUseEmail").Checked = True
                Find(Of TextBox)(p, "txtTestMsg").Text = tag & " by email"
                Env.Click(p, "pbTestSMSSend")
                Assert.Equal("TEST SMS Sent successfuly", messages.Last())
                ' The email went to the number with the saved extension appended.
                Assert.Contains("To: +15550107@sms.example.test", Received(SinkDir, tag & " by email"))
            End Sub)
        Env.RadiusLoad()
        Assert.False(LANTATRA.Utils.GlobalValues.SMSIsSentUsingEmail)
        Assert.Equal("&fromemail=sms@example.test&email2smsext=@sms.example.test", LANTATRA.Utils.GlobalValues.SMSSendByEmailParameters)
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        ' The settings file holds SMS enabled with the gateway chosen, matching the save rather
        ' than the later switch.
        Assert.True(ws.EnableSMSServices And ws.SendingSMSUseASP And Not ws.SendingSMSUseEmail)
    End Sub

    <Fact>
    Public Sub SendingEmail_save_checks_the_addresses_and_the_test_reaches_the_smtp_server()
        Env.Initialized("EnableSendOTPService", "True")
        ' A per-run sender address, so the sink lookup finds this message.
        Dim from As String = "cat-" & Now.Ticks & "@example.test"
        Env.OnScreen("myConfigureSendingEmail",
            Sub(p, messages, answers)
                Find(Of CheckBox)(p, "ckEnableEmailServices").Checked = True
                Find(Of TextBox)(p, "txtSMTPHost").Text = "127.0.0.1"
                ' The From address is checked first; a malformed admin copy address is refused
                ' next.
                Env.Click(p, "pbSaveEmailSettings")
                Assert.Equal("From Email is a required field. Please enter a valid value and save again", messages.Last())
                Find(Of TextBox)(p, "txtFromEmail").Text = from
                Find(Of TextBox)(p, "txtAdminCopyEmail").Text = "not-an-address"
                Env.Click(p, "pbSaveEmailSettings")
                Assert.Equal("Please enter a valid Email address to Admin Copy Email", messages.Last())
                Find(Of TextBox)(p, "txtAdminCopyEmail").Text = "admin-copy@example.test"
                Env.Click(p, "pbSaveEmailSettings")
                Assert.Equal("Email settings where saved.", messages.Last())

                Env.Click(p, "pbTryToSendEmail")
                Assert.Equal("Email test was successful. Check The inbox of " & from, messages.Last())
                ' The test mail is found by its To line and carries the fixed subject and the
                ' admin copy as Cc.
                Dim mail As String = Received(SinkDir, "To: " & from)
                Assert.Contains("Subject: Testing CAT Email Config", mail)
                Assert.Contains("Cc: admin-copy@example.test", mail)
            End Sub)
        Env.RadiusLoad()
        Assert.Equal("127.0.0.1", LANTATRA.Utils.GlobalValues.SMTPHost)
        Assert.Equal(from, LANTATRA.Utils.GlobalValues.DefaultFromEmail)
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        Assert.True(ws.EnableEmailServices)
        ' The same sender and copy address reach the web-service settings file.
        Assert.Equal(from, ws.FromEmail)
        Assert.Equal("admin-copy@example.test", ws.AdminCopyEmail)
    End Sub

    <Fact>
    Public Sub UsingASP_save_needs_a_url_and_the_try_opens_it()
        Env.Initialized("EnableSendOTPService", "True")
        Dim tag As String = "ASP" & Now.Ticks
        Env.OnScreen("myConfigureSendingUsingASP",
            Sub(p, messages, answers)
                Find(Of CheckBox)(p, "ckSendingUsingASP").Checked = True
                Find(Of TextBox)(p, "txtASPURL").Text = ""
                Env.Click(p, "pbSaveSettings")
                Assert.Equal("The ASP URL must have a value.", messages.Last())
                Find(Of TextBox)(p, "txtASPURL").Text = "http://127.0.0.1:8025/asp"
                Find(Of TextBox)(p, "txtASPParameters").Text = "&cellularno=15550108&smsmessage=" & tag
                Env.Click(p, "pbSaveSettings")
                Assert.Equal("Using ASP settings saved.", messages.Last())
                For i As Integer = 1 To 3
                    Env.Click(p, "pbTryOpenASP")
                    ' The try builds the URL from the saved address, ?type=test and the parameters
                    ' verbatim, leading & included, giving
                    ' ...asp?type=test&cellularno=15550108&smsmessage= and the tag; three tries
                    ' give the same answer.
                    Assert.Equal("Running: http://127.0.0.1:8025/asp?type=test&cellularno=15550108&smsmessage=" & tag & " Got the result: RC=0", messages.Last())
                Next
                Assert.Contains("type=test", Received(GatewayDir, tag))
            End Sub)
        Env.RadiusLoad()
        ' The parameters reach the RADIUS settings as SMSSendByASPParameters.
        Assert.Equal("http://127.0.0.1:8025/asp", LANTATRA.Utils.GlobalValues.UsingASPURL)
        Assert.Equal("&cellularno=15550108&smsmessage=" & tag, LANTATRA.Utils.GlobalValues.SMSSendByASPParameters)
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        Assert.True(ws.EnableUsingASP)
        ' The web service gets the same ASP URL and the ASP flag.
        Assert.Equal("http://127.0.0.1:8025/asp", ws.UsingASPURL)
    End Sub

    <Fact>
    Public Sub SendingOTP_save_sets_the_channel_the_radius_server_and_the_web_service_send_by()
        Env.Initialized("EnableEmailServices", "True")
        Env.OnScreen("myConfigureSendingOTP",
            Sub(p, messages, answers)
                ' With only email services enabled here, the SMS choice starts disabled.
                Assert.False(Find(Of RadioButton)(p, "rbUseSMS").Enabled)
                Find(Of CheckBox)(p, "ckEnableSendOTP").Checked = True
                ' An empty validity time is refused; 7 minutes is then saved.
                Find(Of TextBox)(p, "txtSentOTPValidTime").Text = ""
                Env.Click(p, "pbSaveSMSSettings")
                Assert.Equal("Please enter a valid number of minutes for the OTP validity time.", messages.Last())
                Find(Of TextBox)(p, "txtSentOTPValidTime").Text = "7"
                Find(Of TextBox)(p, "txtSentOTPMessage").Text = "Your OTP: @@OTP"
                Find(Of RadioButton)(p, "rbUseEmail").Checked = True
                Env.Click(p, "pbSaveSMSSettings")
                Assert.Equal("Sending OTP Service settings saved.", messages.Last())
            End Sub)
        Env.RadiusLoad()
        Assert.Equal("True", LANTATRA.Utils.GlobalValues.EnableSendOTPService)
        ' The chosen channel reaches the RADIUS settings as the word EMAIL.
        Assert.Equal("EMAIL", LANTATRA.Utils.GlobalValues.SendOTPBy)
        Assert.Equal("Your OTP: @@OTP", LANTATRA.Utils.GlobalValues.SentOTPMessage)
        ' The engine's validity of a sent OTP.
        Assert.Equal("7", Setting("SentOTPValidTime"))
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        ' In the settings file email is on and SMS off for the sent OTP.
        Assert.True(ws.EnableSendOTPService And ws.SendOTPUseEmail And Not ws.SendOTPUseSMS)
        Assert.Equal("Your OTP: @@OTP", ws.SentOTPMessage)
    End Sub

    <Fact>
    Public Sub CATDeployment_save_hands_the_deployment_settings_to_the_web_service_and_the_console()
        Env.Initialized()
        Dim template As String = Path.Combine(Env.Dir, "deploy.txt")
        File.WriteAllText(template, "<b>Hello @@UN</b>, get your CAT at @@URL")
        Env.OnScreen("myConfigureCATDeployment",
            Sub(p, messages, answers)
                ' Non-numeric hours are refused first; with deployment enabled an empty Jad name
                ' is refused next.
                Find(Of TextBox)(p, "txtDeployedTokenIsValidFor").Text = "two days"
                Env.Click(p, "pbSaveSettings")
                Assert.StartsWith("Please enter a valid hours number", messages.Last())
                Find(Of TextBox)(p, "txtDeployedTokenIsValidFor").Text = "48"
                Find(Of CheckBox)(p, "ckEnableCATDeployment").Checked = True
                Find(Of TextBox)(p, "txtDefaultJadName").Text = ""
                Env.Click(p, "pbSaveSettings")
                Assert.StartsWith("Please enter a Default Jad Name.", messages.Last())
                Find(Of TextBox)(p, "txtDefaultJadName").Text = "CATJad"
                Find(Of TextBox)(p, "txtDownloadCATURL").Text = "http://localhost/cat"
                Find(Of TextBox)(p, "txtDefaultDeploymentEmailFileLocation").Text = template
                Find(Of CheckBox)(p, "ckDefaultDeploymentEmailTextIsHTML").Checked = True
                Env.Click(p, "pbSaveSettings")
                Assert.Equal("Send OTP Settings successfuly saved.", messages.Last())
            End Sub)
        ' Each reader is checked: the web-service file for the deployment fields, the console's
        ' reloaded settings for the mail fields.
        Dim ws As CATUtilities.clsWebService = Env.WebService()
        ' The site name defaults to the company name without spaces.
        Assert.Equal("SettingsTestLtd", ws.WebServiceName)
        Assert.Equal("CATJad", ws.DefaultJadName)
        ' Hours are stored as the text 48.
        Assert.Equal("48", ws.DeployedTokenIsValidFor)
        Assert.True(ws.EnableCATDeployment And ws.EmailTextIsHTML)
        Assert.Equal(template, ws.DefaultDeploymentEmailFileLocation)
        Dim reg As Object = Env.Reloaded()
        Assert.True(reg.DefaultDeploymentEmailTextIsHTML)
        ' The subject was not set on the screen; the reloaded settings carry Your CAT Token.
        Assert.Equal("Your CAT Token", reg.DefaultDeploymentEmailSubject)
        Assert.Equal("http://localhost/cat", reg.DownloadCATURL)
    End Sub

    <Fact>
    Public Sub SystemSettings_statistics_and_the_options_the_engine_reads()
        Env.Initialized()
        ' One logon row and one event row for UserID 1, added so that today's counts below read 1.
        Exec("INSERT INTO Logons (UserID, UserAgent) VALUES (1, 'settings test')")
        Exec("INSERT INTO EventLog (EventID, UserID, Description, AdminUserID) VALUES (99, 1, 'settings test', 1)")
        Env.OnScreen("myCurrentSetUp",
            Sub(p, messages, answers)
                Env.Click(p, "pbGetStats")
                ' Expected order: registered identities 1, new this month 1, new last month 0,
                ' events today 1, logons today 1.
                Assert.Equal({"1", "1", "0", "1", "1"}, {"NumOfRegUsers_Txt", "ThisMonthNewUsers_Txt", "LastMonthNewUsers_Txt", "NumOfEventsToday_Txt", "NumOfLogonsToday_Txt"}.Select(Function(n) Find(Of TextBox)(p, n).Text).ToArray())
                Assert.Equal("MySQL", Find(Of TextBox)(p, "DBType_txt").Text)
                ' Index 4 of MaxTrys_PD gives MaxLoginTries 4 and index 4 of pdTimeGracePlus gives
                ' TimeGracePlus 5, as read back below.
                Find(Of ComboBox)(p, "MaxTrys_PD").SelectedIndex = 4
                Find(Of ComboBox)(p, "OTPType_PD").SelectedIndex = 1
                Find(Of ComboBox)(p, "pdTimeGracePlus").SelectedIndex = 4
                ' OK is queued before the OTP length change, which asks for confirmation; the
                ' question is checked after Pump.
                answers.Add("OK")
                ' Index 1 of pdOTPLength makes the engine's OTP eight digits, as the check on
                ' root's OTP shows.
                Find(Of ComboBox)(p, "pdOTPLength").SelectedIndex = 1
                Pump()
                Assert.StartsWith("Are you sure you want to change the OTP length.", messages.Last())
                Find(Of CheckBox)(p, "AppAutoStart_Ck").Checked = True
            End Sub)
        Dim reg As Object = Env.Reloaded()
        Assert.Equal(4, reg.MaxLoginTries)
        Assert.Equal(5, reg.TimeGracePlus)
        Assert.True(reg.AppAutoStart)
        ' Auto start writes a CATMonitor value under the machine's Run key, ending in
        ' CATMonitor.exe.
        Assert.EndsWith("CATMonitor.exe", CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValue("CATMonitor")))
        ' The engine's OTP now has 8 digits.
        Dim root As Object = Nothing
        Assert.Equal(0, clsGlobals.SCV.GetUser("root", root))
        ' Read straight from the engine, root's OTP must be exactly eight digits.
        Assert.Matches("^[0-9]{8}$", CStr(root.OTP))
        ' The changes made on the screen leave four Changed system settings entries.
        Assert.Equal(4, CInt(Scalar("SELECT COUNT(*) FROM EventLog WHERE Description LIKE '%Changed system settings%'")))
    End Sub

    <Fact>
    Public Sub SystemSettings_admin_password_checks_and_the_licence_key_change()
        Env.Initialized("EnableCATAPIServices", "True")
        Env.OnScreen("myCurrentSetUp",
            Sub(p, messages, answers)
                Dim resetSD As CheckBox = Find(Of CheckBox)(p, "ckResetSDWhenViewed")
                ' The box starts checked; unchecking it asks for the root password through
                ' Env.Inputs.
                Assert.True(resetSD.Checked)
                Env.Inputs.Enqueue("wrong")
                resetSD.Checked = False
                Pump()
                ' A wrong password puts the box back to checked and nothing is saved.
                Assert.Equal("Wrong password. Change not saved", messages.Last())
                Assert.True(resetSD.Checked)
                Env.Inputs.Enqueue(Env.RootPW)
                resetSD.Checked = False
                Pump()
                ' Each protected change takes its own password answer.
                Env.Inputs.Enqueue(Env.RootPW)
                Find(Of CheckBox)(p, "ckDisableShowSD").Checked = True
                Pump()

                Find(Of TextBox)(p, "CATKey_Txt").Text = "ABCD-EFGH-IJKL-MNO1"
                ' A malformed company key is refused; an empty key is then accepted together with
                ' the warning of 30.
                Env.Click(p, "SaveLogoPath_PB")
                Assert.StartsWith("Please enter a valid CAT Company Key.", messages.Last())
                Find(Of TextBox)(p, "CATKey_Txt").Text = ""
                Find(Of TextBox)(p, "Warning_Txt").Text = "30"
                Env.Click(p, "SaveLogoPath_PB")
            End Sub)
        Dim reg As Object = Env.Reloaded()
        Assert.False(reg.ResetSDWhenViewed)
        Assert.True(reg.DisableShowSD)
        ' The SD setting also reaches the web-service settings file.
        Assert.False(Env.WebService().ResetSDWhenViewed)
        ' The warning field is stored as ExpDateNotice 30.
        Assert.Equal("", reg.CompanyCATKey)
        Assert.Equal(30, reg.ExpDateNotice)
    End Sub

    <Fact>
    Public Sub ResetInstallation_takes_the_admin_password_three_tries_then_clears_the_installation()
        Env.Initialized()
        Env.OnScreen("myResetInst",
            Sub(p, messages, answers)
                ' The first press, with no password, asks for one; that message is skipped when
                ' the wrong tries are counted.
                Env.Click(p, "resetInst_PB")
                Assert.Equal("Please enter your Password for verification.", messages.Last())
                ' Four wrong tries: the first three each say Wrong Password, the fourth reports
                ' the three-try limit.
                For i As Integer = 1 To 4
                    Find(Of TextBox)(p, "PW_Txt").Text = "wrong"
                    Env.Click(p, "resetInst_PB")
                Next
                Assert.Equal(Enumerable.Repeat("Wrong Password. Please try again.", 3), messages.Skip(1).Take(3))
                Assert.StartsWith("You have tried 3 times", messages.Last())
            End Sub)
        ' The lockout cleared nothing: Users still holds one row.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Users")))
        Env.OnScreen("myResetInst",
            Sub(p, messages, answers)
                Find(Of TextBox)(p, "PW_Txt").Text = Env.RootPW
                ' With the right password the screen warns that all installation data will be
                ' cleared.
                Env.Click(p, "resetInst_PB")
                Assert.StartsWith("You are about to Clear all the Installation Data.", messages.Last())
            End Sub)
        ' Afterwards the Users and Server tables are empty, DefDSN is gone from the settings and
        ' the engine reports Initialized 0.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Users")) + CInt(Scalar("SELECT COUNT(*) FROM Server")))
        Assert.Null(Setting("DefDSN"))
        Assert.Equal(0, clsGlobals.SCV.Initialized)
    End Sub
End Class
