Imports CATUtilities

' The console and the web service share the web service's Settings file; each test points
' CATASAPI_SETTINGS_FILE at a file of its own. The tests of this class run one after another.
Public Class SettingsAndSmsTests
    Implements IDisposable

    Private ReadOnly settingsFolder As String = Path.Combine(Path.GetTempPath(), "catutil-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("CATASAPI_SETTINGS_FILE", Path.Combine(settingsFolder, "Settings.xml"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("CATASAPI_SETTINGS_FILE", Nothing)
        If Directory.Exists(settingsFolder) Then Directory.Delete(settingsFolder, True)
    End Sub

    <Fact>
    Public Sub ConsoleSavesWhatTheServiceLoads()
        ' Nothing stored yet: the web service can't open its settings, the console falls back to defaults.
        Dim firstLook As New clsWebService("")
        Assert.False(firstLook.LoadValues())
        Assert.NotEqual(0, firstLook.ErrorMsg.Length)

        ' The console's web service panel, then its SMS panel, each save from an instance of their own.
        Dim console As New clsWebService("http://localhost:1870/CATASAPIService/Service.asmx")
        console.EnableCATAPIServices = True
        console.SyvaVexServicePassword = "Svc&Pw<1>"
        console.WebServiceDSN = "CATDB"
        console.WebServiceDBType = 2
        Assert.True(console.SaveSettings(), console.ErrorMsg)
        Dim smsPanel As New clsWebService("http://localhost:1870/CATASAPIService/Service.asmx")
        Assert.Equal("", smsPanel.ErrorMsg)
        smsPanel.SendingSMSUseASP = True
        Assert.True(smsPanel.SaveSettings(), smsPanel.ErrorMsg)

        ' The web service reads both saves.
        Dim service As New clsWebService("")
        Assert.True(service.LoadValues(), service.ErrorMsg)
        Assert.Equal("", service.ErrorMsg)
        Assert.True(service.EnableCATAPIServices)
        Assert.False(service.EnableAdminServices)
        Assert.Equal("Svc&Pw<1>", service.SyvaVexServicePassword)
        Assert.Equal("CATDB", service.WebServiceDSN)
        Assert.Equal(2, service.WebServiceDBType)
        Assert.True(service.SendingSMSUseASP)
        Assert.Equal("http://localhost:1870/CATASAPIService/Service.asmx", service.CATASAPIServiceURL)
    End Sub

    <Fact>
    Public Sub SaveFailsWithReasonWhenTheFileCantBeWritten()
        ' The settings path names an existing folder, so the file can't be written there.
        Directory.CreateDirectory(Path.Combine(settingsFolder, "Settings.xml"))
        Dim console As New clsWebService("")
        Assert.False(console.SaveSettings())
        Assert.Contains("Settings.xml", console.ErrorMsg)
    End Sub

    <Fact>
    Public Sub SmsGoesThroughTheHttpGateway()
        Dim requests As New List(Of String)
        Dim gatewayUrl As String = StartGateway(requests, "RC=0", "RC=0", "RC=0", "RC=0", "RC=7&ERROR=Unknown cellular number")

        Dim ws As New clsWebService("")
        ws.SendingSMSUseASP = True
        ws.UsingASPURL = gatewayUrl
        ws.UsingASPParameters = "&userid=5"
        Dim sms As New SMSManager
        sms.CallingIP = ""

        ' Five sends in a row from one process each reach the gateway (each reply is closed once its line is read).
        For i As Integer = 1 To 4
            Assert.Equal("RC=0", sms.SendSMS("0541234567", "Your OTP is 12 34&5", ws))
        Next
        Assert.Equal("RC=7&ERROR=Unknown cellular number", sms.SendSMS("000", "Your OTP", ws))

        Dim query As Specialized.NameValueCollection = Web.HttpUtility.ParseQueryString(requests(0))
        Assert.Equal("0541234567", query("cellularno"))
        Assert.Equal("Your OTP is 12 34&5", query("smsmessage"))
        Assert.Equal("5", query("userid"))
    End Sub

    <Fact>
    Public Sub SmsFailsWhenTheGatewayCantBeReached()
        Dim ws As New clsWebService("")
        ws.SendingSMSUseASP = True
        ws.UsingASPURL = "http://127.0.0.1:" & FreePort() & "/sms"
        Dim sms As New SMSManager
        Assert.StartsWith("RC=99&ERROR=", sms.SendSMS("0541234567", "Your OTP", ws))
    End Sub

    <Fact>
    Public Sub SmsGoesByEmailWhenTheSettingsChooseIt()
        Dim ws As New clsWebService("")
        ws.SendingSMSUseEmail = True
        ws.UsingASPURL = "http://127.0.0.1:" & FreePort() & "/sms"
        ws.SMSSendByEmailParameters = "email2smsext=@sms.example.com&subject=CAT"
        Dim sms As New SMSManager
        ' The e-mail route refuses parameters without a sender before it reaches the SMTP server.
        Assert.Equal("RC=99&ERROR=Notice, SMS Parameters do not contain a fromemail value. SMS may fail.", sms.SendSMS("0541234567", "Your OTP", ws))
    End Sub

    ' A local HTTP gateway that answers each request with the next reply and keeps its query string.
    Private Shared Function StartGateway(ByVal requests As List(Of String), ByVal ParamArray replies() As String) As String
        Dim prefix As String = "http://127.0.0.1:" & FreePort() & "/"
        Dim listener As New HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim worker As New Thread(
            Sub()
                For Each reply As String In replies
                    Dim ctx As HttpListenerContext = listener.GetContext()
                    requests.Add(ctx.Request.Url.Query.TrimStart("?"c))
                    Dim body() As Byte = Text.Encoding.ASCII.GetBytes(reply & vbCrLf)
                    ctx.Response.OutputStream.Write(body, 0, body.Length)
                    ctx.Response.Close()
                Next
                listener.Stop()
            End Sub)
        worker.IsBackground = True
        worker.Start()
        Return prefix & "sms"
    End Function

    Private Shared Function FreePort() As Integer
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function
End Class
