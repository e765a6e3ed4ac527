Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml
Imports CATUtilities

' The 15 web methods of Service.asmx, called through the running host as their users call them (HTTP POST, and SOAP
' as the console's proxy does), on the tests' own database and settings.
Public Class ServiceTests
    Implements IClassFixture(Of WsEnv)

    ''' <summary>
    ''' xUnit makes one WsEnv for the whole class and hands it to every test. Any settings a test
    ''' changes must therefore be rewritten in a Finally, or they leak into other tests.
    ''' </summary>
    Private ReadOnly E As WsEnv

    Public Sub New(ByVal env As WsEnv)
        E = env
    End Sub

    ' Every method with its parameters, in the order the service declares them.
    Private Shared ReadOnly Methods As New Dictionary(Of String, String()) From {
        {"VerifyOTP", {"UserID", "OTP", "ServicePassword"}},
        {"CheckIdentityExist", {"UserID", "ServicePassword"}},
        {"RegisterNewUser", {"LoginName", "FullName", "Email", "Cellular", "EcryptPW", "ServicePassword", "SendCAT", "PasswordType"}},
        {"QueryClock", {}},
        {"RequestSendOTP", {"LoginName", "ServicePassword", "OTPRequestPassword"}},
        {"RequestSDResponse", {"LoginName", "EcryptPW", "ServicePassword"}},
        {"GetCATToken", {"siteKey"}},
        {"AdminDeleteIdentity", {"strAdminLoginName", "strAdminPassword", "strDeleteLoginName", "strServicePassword"}},
        {"AdminDisableIdentity", {"strAdminLoginName", "strAdminPassword", "strDisableLoginName", "strServicePassword"}},
        {"AdminEnableIdentity", {"strAdminLoginName", "strAdminPassword", "strEnableLoginName", "strServicePassword"}},
        {"AdminGetIdentitySD", {"strAdminLoginName", "strAdminPassword", "strLoginName", "strServicePassword"}},
        {"AdminGetFixedPW", {"strAdminLoginName", "strAdminPassword", "strLoginName", "strServicePassword"}},
        {"AdminLogin", {"strAdminLoginName", "strAdminPassword", "strServicePassword"}},
        {"GetIdentityProperties", {"UserID", "ServicePassword"}},
        {"SetIdentityProperties", {"UserID", "ServicePassword", "Email", "CellularNo", "FullName", "PasswordType"}}}

    ' Calls method with the given values; a parameter not given is "wsuser", the service password is pw.
    Private Function Ask(ByVal method As String, ByVal pw As String, ByVal ParamArray given() As String) As String
        ' Ask builds name/value pairs for E.CallWS. Values are placed by position, and a missing
        ' one becomes "wsuser". Some slots are always overridden. For example,
        ' Ask("SetIdentityProperties", pw, "wsprops", "", "a@x") sends UserID=wsprops and
        ' ServicePassword=pw, because the "" in that slot is overwritten. Email becomes a@x, and
        ' the remaining slots are "wsuser".
        Dim args As New List(Of String)
        Dim names() As String = Methods(method)
        For i As Integer = 0 To names.Length - 1
            Dim value As String = If(i < given.Length, given(i), "wsuser")
            ' EndsWith matches both "ServicePassword" and "strServicePassword", so the pw argument
            ' wins over any given value in that slot.
            If names(i).EndsWith("ServicePassword") Then value = pw
            ' A registration through Ask therefore never sends a deployment message.
            If names(i) = "SendCAT" Then value = "Donotsend"
            ' Only RegisterNewUser gets a forced "otp", so SetIdentityProperties can still pass
            ' its own password type.
            If names(i) = "PasswordType" And method = "RegisterNewUser" Then value = "otp"
            args.Add(names(i)) : args.Add(value)
        Next
        Return E.CallWS(method, args.ToArray())
    End Function

    ''' <summary>
    ''' Every Admin* method takes the admin login, the admin password, then the target, in that
    ''' order. Ask fills in the service password after them.
    ''' </summary>
    Private Function Admin(ByVal method As String, ByVal adminLogin As String, ByVal target As String) As String
        Return Ask(method, WsEnv.SvcPW, adminLogin, WsEnv.AdminPW, target)
    End Function

    <Fact>
    Public Sub VerifyOTP_over_SOAP_accepts_the_current_OTP_and_refuses_a_wrong_one()
        ' The {0} slot receives the OTP through String.Format. The envelope has no other braces,
        ' so formatting leaves the rest unchanged.
        Dim soap As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">" &
            "<soap:Body><VerifyOTP xmlns=""http://syvavex.com/catasapiservice/""><UserID>wsotp</UserID><OTP>{0}</OTP>" &
            "<ServicePassword>" & WsEnv.SvcPW & "</ServicePassword></VerifyOTP></soap:Body></soap:Envelope>"
        ' The lambda posts the raw SOAP request to the host and returns the text of the first
        ' VerifyOTPResult element.
        Dim answer = Function(otp As String)
                         Using wc As New WebClient
                             wc.Headers("Content-Type") = "text/xml; charset=utf-8"
                             wc.Headers("SOAPAction") = """http://syvavex.com/catasapiservice/VerifyOTP"""
                             Dim doc As New XmlDocument
                             doc.LoadXml(wc.UploadString(WsEnv.Url, String.Format(soap, otp)))
                             Return doc.GetElementsByTagName("VerifyOTPResult")(0).InnerText
                         End Using
                     End Function
        Assert.Equal("RC=0", answer(E.GetUser("wsotp").OTP))
        ' Any OTP other than the stored one gets result code 3.
        Assert.StartsWith("RC=3&", answer("XXXXXX"))

        ' In AD mode the AD password must come before the OTP and bind to the directory as the user.
        Try
            ' The AD separator "/" splits the submitted value into the AD password before it and
            ' the OTP after it.
            E.WriteSettings(Sub(ws)
                                ws.ADAuthenticationEnabled = True : ws.ADAuthSeparator = "/" : ws.ADAuthDomainPath = "LDAP://127.0.0.1/DC=example,DC=com"
                            End Sub)
            ' A bare OTP with no AD password part is refused with RC=99.
            Assert.StartsWith("RC=99&", Ask("VerifyOTP", WsEnv.SvcPW, "adsjsmith", E.GetUser("adsjsmith").OTP))
            Assert.StartsWith("RC=99&ERROR=Faild AD Authentication", Ask("VerifyOTP", WsEnv.SvcPW, "adsjsmith", "Wrong123/" & E.GetUser("adsjsmith").OTP))
            Assert.Equal("RC=0", Ask("VerifyOTP", WsEnv.SvcPW, "adsjsmith", "Secret123/" & E.GetUser("adsjsmith").OTP))
        Finally
            ' This rewrite applies no change, so the AD switches are not left on for the tests
            ' that follow.
            E.WriteSettings(Sub(ws) Return)
        End Try
    End Sub

    <Fact>
    Public Sub CheckIdentityExist_tells_known_from_unknown()
        Assert.Equal("RC=0", Ask("CheckIdentityExist", WsEnv.SvcPW, "wsuser"))
        Assert.StartsWith("RC=1&", Ask("CheckIdentityExist", WsEnv.SvcPW, "nosuchwsuser"))
    End Sub

    <Fact>
    Public Sub RegisterNewUser_stays_behind_the_licence_check()
        ' The seven given values stop at EcryptPW. ServicePassword, SendCAT and PasswordType come
        ' from Ask's overrides.
        Assert.StartsWith("RC=25&", Ask("RegisterNewUser", WsEnv.SvcPW, "wsnew", "WS New", "wsnew@example.com", "+15550111", ""))
        ' RC=25 must also leave no user row behind.
        Assert.Equal(0, E.IsUser("wsnew"))
    End Sub

    <Fact>
    Public Sub QueryClock_answers_the_server_time_on_the_24_hour_clock()
        ' QueryClock declares no parameters, so the empty service password is never sent.
        Dim answer As String = Ask("QueryClock", "")
        Assert.StartsWith("RC=0&TIME=", answer)
        ' Substring(10) skips the ten characters of "RC=0&TIME=". What follows must be twelve
        ' digits in yyyyMMddHHmm form, and HH is the 24-hour hour, so a mid-afternoon time reads
        ' 15, not 03.
        Dim serverTime As Date = Date.ParseExact(answer.Substring(10), "yyyyMMddHHmm", Globalization.CultureInfo.InvariantCulture)
        ' The server time has no seconds, so the local clock should be at or just past it. Two
        ' minutes allows for the call's delay.
        Assert.InRange((Now - serverTime).TotalMinutes, 0, 2)
    End Sub

    <Fact>
    Public Sub RequestSendOTP_sends_the_OTP_by_SMS_gateway_and_email_and_the_sent_OTP_verifies()
        ' Five sends in a row through one host each reach the gateway.
        Dim otp As String = "", sms As String = ""
        ' Each of five back-to-back requests must issue a new OTP, and the gateway must receive
        ' that exact OTP for the number +15550100.
        For i As Integer = 1 To 5
            Assert.Equal("RC=0", Ask("RequestSendOTP", WsEnv.SvcPW, "wssms", "", ""))
            otp = E.GetUser("wssms").OTP
            sms = Received(GatewayDir, "smsmessage=Your OTP is " & otp)
            Assert.Contains("cellularno=+15550100", sms)
        Next
        ' Only the last OTP is checked for email delivery, and it must then also verify.
        Assert.Contains("wssms@example.com", Received(SinkDir, "Your OTP is " & otp))
        Assert.Equal("RC=0", Ask("VerifyOTP", WsEnv.SvcPW, "wssms", otp))
    End Sub

    <Fact>
    Public Sub RequestSendOTP_answers_a_failed_channel_and_sends_the_gateway_message_whole()
        Try
            ' With both the SMS and email channels off, the request must fail with RC=99 rather
            ' than report success.
            E.WriteSettings(Sub(ws)
                                ws.SendOTPUseSMS = False : ws.SendOTPUseEmail = False
                            End Sub)
            Assert.StartsWith("RC=99&", Ask("RequestSendOTP", WsEnv.SvcPW, "wssms", "", ""))
            E.WriteSettings(Sub(ws) ws.UsingASPURL = "http://127.0.0.1:9/sms")
            Assert.StartsWith("RC=99&", Ask("RequestSendOTP", WsEnv.SvcPW, "wssms", "", ""))
            ' Only the ASP gateway channel is left on, with a message that contains "&". The
            ' assertion requires the whole message, including the text after "&", on one line next
            ' to the cellular number line, so the "&" must not split the request.
            E.WriteSettings(Sub(ws)
                                ws.SendOTPUseSMS = False : ws.SendOTPUseEmail = False
                                ws.SendOTPUseASP = True : ws.SentOTPMessage = "Code & pin: @@OTP"
                            End Sub)
            Assert.Equal("RC=0", Ask("RequestSendOTP", WsEnv.SvcPW, "wssms", "", ""))
            Assert.Contains(vbLf & "cellularno=+15550100" & vbLf, Received(GatewayDir, vbLf & "smsmessage=Code & pin: " & E.GetUser("wssms").OTP & vbLf))
        Finally
            E.WriteSettings(Sub(ws) Return)
        End Try
    End Sub

    <Fact>
    Public Sub RequestSDResponse_answers_the_encrypted_secret_data()
        ' An eight-digit encryption password is accepted and a seven-digit one gets RC=21. The SD
        ' value must be all digits.
        Assert.Matches("^RC=0&SD=[0-9]+$", Ask("RequestSDResponse", WsEnv.SvcPW, "wssd", "12345678"))
        Assert.StartsWith("RC=21&", Ask("RequestSDResponse", WsEnv.SvcPW, "wssd", "1234567"))
    End Sub

    <Fact>
    Public Sub GetCATToken_answers_once_for_the_key_an_email_deployment_sent()
        ' This test calls DeployAccount directly in the test process, not through the web host,
        ' with an empty clsWebService argument.
        Dim ws As New clsWebService("")
        Dim acnt As New clsUserAccount With {.LoginName = "wsdeploy", .FullName = "WS Deploy", .Email = "wsdeploy@example.com",
                                             .UserID = CLng(E.Scalar("SELECT UserID FROM Users WHERE LoginName = 'wsdeploy'"))}
        Dim manager As New clsUsersAccountsManager
        Assert.True(manager.DeployAccount(acnt, clsUsersAccountsManager.SendType.byEmail, ws), manager.ErrorMsg)
        ' The search text "(wsdeploy)" picks out this account's deployment email among the
        ' captured messages.
        Dim mail As String = Received(SinkDir, "(wsdeploy)")
        ' The K\w+ pattern stops at the first character that is not a word character. It captures
        ' the whole key only because DeployAccount replaced the URL-sensitive characters.
        Dim key As String = Regex.Match(mail, "\?key=(K\w+)").Groups(1).Value
        Assert.NotEqual("", key)
        Dim answer As String = Ask("GetCATToken", "", key)
        Assert.StartsWith("&RC=0&site=WSTESTS&account=wsdeploy&", answer)
        Assert.EndsWith("&enc=0&sd=" & E.GetUser("wsdeploy").SecretData, answer)
        ' A second request with the same key gets RC=2, so each deployed key is redeemed only
        ' once.
        Assert.StartsWith("&RC=2&", Ask("GetCATToken", "", key))
    End Sub

    <Fact>
    Public Sub AdminLogin_needs_an_administrator_and_its_password()
        Assert.Equal("RC=0", Ask("AdminLogin", WsEnv.SvcPW, "wsadmin", WsEnv.AdminPW))
        ' A known user who is not an administrator is refused with RC=98, and a wrong admin
        ' password gets RC=2.
        Assert.StartsWith("RC=98&", Ask("AdminLogin", WsEnv.SvcPW, "wsuser", "NoPassword"))
        Assert.StartsWith("RC=2&", Ask("AdminLogin", WsEnv.SvcPW, "wsadmin2", "wrong"))
    End Sub

    <Fact>
    Public Sub AdminDisableIdentity_and_AdminEnableIdentity_switch_the_identity()
        ' Disabling and then enabling must flip the Enabled column from 0 to 1 through the same
        ' admin.
        Assert.Equal("RC=0", Admin("AdminDisableIdentity", "wsadmin", "wsdis"))
        Assert.Equal(0, E.GetUser("wsdis").Enabled)
        Assert.Equal("RC=0", Admin("AdminEnableIdentity", "wsadmin", "wsdis"))
        Assert.Equal(1, E.GetUser("wsdis").Enabled)
    End Sub

    <Fact>
    Public Sub AdminGetIdentitySD_answers_the_secret_data()
        Assert.Equal("RC=0&SD=" & E.GetUser("wssd").SecretData, Admin("AdminGetIdentitySD", "wsadmin", "wssd"))
    End Sub

    <Fact>
    Public Sub AdminGetFixedPW_answers_the_fixed_password_of_a_fixed_password_identity_only()
        ' The fixed password comes back from the user's OTP column. A user with any other password
        ' type gets the RC=99 error.
        Assert.Equal("RC=0&FPW=" & E.GetUser("wsfixed").OTP, Admin("AdminGetFixedPW", "wsadmin", "wsfixed"))
        Assert.Equal("RC=99&ERROR=Identity is not set to Fixed Password", Admin("AdminGetFixedPW", "wsadmin", "wsuser"))
    End Sub

    <Fact>
    Public Sub AdminDeleteIdentity_deletes_an_identity_but_never_an_administrator_or_root()
        Assert.Equal("RC=0", Admin("AdminDeleteIdentity", "wsadmin", "wsdel"))
        Assert.Equal(0, E.IsUser("wsdel"))
        ' Another administrator and root are both refused with the same error. Root's row must
        ' still exist afterwards.
        Assert.StartsWith("RC=99&ERROR=For security reasons", Admin("AdminDeleteIdentity", "wsadmin", "wsadmin2"))
        Assert.StartsWith("RC=99&ERROR=For security reasons", Admin("AdminDeleteIdentity", "wsadmin", "root"))
        Assert.Equal(1, E.IsUser("root"))
    End Sub

    <Fact>
    Public Sub GetIdentityProperties_answers_the_password_type_and_cellular_number()
        Assert.Equal("RC=0&exist=yes&active=yes&passwordtype=sms&cellularno=+15550100", Ask("GetIdentityProperties", WsEnv.SvcPW, "wssms"))
        Assert.Equal("RC=0&exist=no", Ask("GetIdentityProperties", WsEnv.SvcPW, "nosuchwsuser"))
    End Sub

    <Fact>
    Public Sub SetIdentityProperties_writes_what_GetIdentityProperties_reads()
        ' Positions are UserID, ServicePassword (the "" is replaced by the real one), Email,
        ' CellularNo, FullName and PasswordType.
        Assert.Equal("RC=0", Ask("SetIdentityProperties", WsEnv.SvcPW, "wsprops", "", "new@example.com", "+15550199", "WS Props New", "sms"))
        Assert.Equal("RC=0&exist=yes&active=yes&passwordtype=sms&cellularno=+15550199", Ask("GetIdentityProperties", WsEnv.SvcPW, "wsprops"))
        Assert.Equal("new@example.com|WS Props New", E.Scalar("SELECT CONCAT(Email, '|', FullName) FROM Users WHERE LoginName = 'wsprops'"))
        ' Empty strings are sent for email, cellular and name here. A fixed-password identity's
        ' answer carries no cellularno part.
        Assert.Equal("RC=0", Ask("SetIdentityProperties", WsEnv.SvcPW, "wsprops", "", "", "", "", "fixed"))
        Assert.Equal("RC=0&exist=yes&active=yes&passwordtype=fixed", Ask("GetIdentityProperties", WsEnv.SvcPW, "wsprops"))
        ' An unknown password type gets RC=99. An unknown user gets RC=1, even with a valid type.
        Assert.StartsWith("RC=99&", Ask("SetIdentityProperties", WsEnv.SvcPW, "wsprops", "", "", "", "", "voice"))
        Assert.StartsWith("RC=1&", Ask("SetIdentityProperties", WsEnv.SvcPW, "nosuchwsuser", "", "", "", "", "otp"))
    End Sub

    <Fact>
    Public Sub A_wrong_service_password_is_refused_by_every_method_that_takes_one()
        ' The filter selects every method except QueryClock and GetCATToken, which take no service
        ' password: 13 of the 15.
        For Each m As String In Methods.Keys.Where(Function(k) Methods(k).Any(Function(n) n.EndsWith("ServicePassword")))
            ' Admin methods get an admin, their password and a target. The others receive "wssd"
            ' and "12345678" in their first two slots.
            Dim given() As String = If(m.StartsWith("Admin"), {"wsadmin", WsEnv.AdminPW, "wsuser"}, {"wssd", "12345678"})
            Assert.StartsWith("RC=99&ERROR=Wrong Service P", Ask(m, "wrongpw", given))
        Next
    End Sub

    <Fact>
    Public Sub Each_method_answers_its_error_when_its_service_is_disabled()
        Try
            ' With the master switch off, every one of the 15 methods, including those without a
            ' service password, must answer the same error.
            E.WriteSettings(Sub(ws) ws.EnableCATAPIServices = False)
            For Each m As String In Methods.Keys
                Assert.Equal("RC=99&ERROR=API SERVICE NOT ENABLED", Ask(m, WsEnv.SvcPW))
            Next
            ' The second write turns off only the admin, send-OTP and external-registration
            ' switches. Each method then names its own disabled service in the error.
            E.WriteSettings(Sub(ws)
                                ws.EnableAdminServices = False : ws.EnableSendOTPService = False : ws.EnableExternalRegistration = False
                            End Sub)
            For Each m As String In Methods.Keys.Where(Function(k) k.StartsWith("Admin"))
                Assert.Equal("RC=99&ERROR=Admin Services NOT ENABLED", Admin(m, "wsadmin", "wsuser"))
            Next
            Assert.Equal("RC=99&ERROR=Send OTP SERVICE NOT ENABLED", Ask("RequestSendOTP", WsEnv.SvcPW, "wssms"))
            Assert.Equal("RC=99&ERROR=Enable External Registration SERVICE NOT ENABLED", Ask("RegisterNewUser", WsEnv.SvcPW, "wsnew2"))
        Finally
            E.WriteSettings(Sub(ws) Return)
        End Try
    End Sub

End Class
