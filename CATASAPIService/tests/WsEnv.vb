Imports System.Net
Imports System.Xml
Imports CATUtilities

' What the web-service tests share: the running host (stubs/webhost) at Url, a database of their own (catdb_ws, DSN CATWS)
' with root and the test identities, and the web-service settings file written for the tests (the one before is put back).
Public Class WsEnv
    Implements IDisposable

    ''' <summary>
    ''' Resolved through the section the constructor appends to /etc/odbc.ini, and used by every
    ''' Validator, every ODBC connection here and the settings' DefDSN and WebServiceDSN alike.
    ''' </summary>
    Public Const DSN As String = "CATWS"
    ''' <summary>
    ''' CallWS posts to this address plus a slash and the web method's name, so calling method M
    ''' reaches .../Service.asmx/M.
    ''' </summary>
    Public Const Url As String = "http://localhost:1870/CATASAPIService/Service.asmx"
    Public Const SvcPW As String = "WsTestPW"
    ''' <summary>
    ''' Shared by both admin identities the constructor creates; WriteSettings pairs it with AdminID
    ''' wsadmin.
    ''' </summary>
    Public Const AdminPW As String = "WsAdmin1"
    Public Const RootPW As String = "WsRoot1"
    Public ReadOnly TemplatePath As String = Path.Combine(Path.GetTempPath(), "ws-tests-deploy-email.txt")
    ''' <summary>
    ''' Stays Nothing when no settings file existed before the tests, which tells Dispose to delete
    ''' the file instead of restoring it.
    ''' </summary>
    Private ReadOnly SavedSettings As String

    Public Sub New()
        TestDatabase.Create("DSN=CATDB", "catdb_ws")
        ' Appended only when the bracketed section header is absent, so repeated runs on one
        ' machine add the DSN once.
        If Not File.ReadAllText("/etc/odbc.ini").Contains("[" & DSN & "]") Then
            File.AppendAllText("/etc/odbc.ini", vbLf & DsnSection(DSN, "catdb_ws"))
        End If
        Dim v As New CATSERVERDLL2Lib.Validator With {.DSN = DSN}
        ' Each engine call answers 0 on success, so every setup step fails the test at once rather
        ' than leaving a half-built database.
        Assert.Equal(0, v.Initialize(RootPW))
        Dim root As Object = Nothing, session As CATSERVERDLL2Lib.AdminSession = Nothing
        v.GetUser("root", root)
        ' Opening root's admin session needs root's current OTP, read by the GetUser call just
        ' before.
        Assert.Equal(0, v.OpenAdminSession("root", RootPW, root.OTP, session))
        Assert.Equal(0, v.CreateUser(session, "wsadmin", "WS Admin", "", AdminPW, True, ""))
        Assert.Equal(0, v.CreateUser(session, "wsadmin2", "WS Admin Two", "", AdminPW, True, ""))
        ' Ordinary identities get the password NoPassword, the same value WriteSettings stores as
        ' DefaultPW.
        For Each login As String In New String() {"wsuser", "wsotp", "wssms", "wsfixed", "wsdis", "wsdel", "wsprops", "wsdeploy", "wssd", "adsjsmith"}
            Assert.Equal(0, v.CreateUser(session, login, "WS " & login, login & "@example.com", "NoPassword", False, ""))
        Next
        Sql("UPDATE Users SET SMSEnabled = 1, SMSNumber = '+15550100' WHERE LoginName = 'wssms'")
        Sql("UPDATE Users SET OnFixedPassword = 1 WHERE LoginName = 'wsfixed'")
        File.WriteAllText(TemplatePath, "Hello @@UN (@@LN), get your CAT at @@URL")

        ' Read before the first WriteSettings below overwrites the file.
        If File.Exists(clsWebService.SettingsFilePath) Then SavedSettings = File.ReadAllText(clsWebService.SettingsFilePath)
        ' An empty change writes the baseline settings.
        WriteSettings(Sub(ws) Return)
    End Sub

    ' Writes the tests' settings, changed by change, as the console's Save does.
    Public Sub WriteSettings(ByVal change As Action(Of clsWebService))
        ' Every field is set on each call, so a test's change starts from the same baseline rather
        ' than from an earlier test's change.
        Dim ws As New clsWebService("")
        ws.EnableCATAPIServices = True : ws.EnableAdminServices = True
        ws.EnableExternalRegistration = True : ws.EnableSendOTPService = True
        ws.DBType = 2 : ws.WebServiceDBType = 2 : ws.DefDSN = DSN : ws.WebServiceDSN = DSN
        ws.SyvaVexServicePassword = SvcPW : ws.DefaultPW = "NoPassword"
        ws.AdminID = "wsadmin" : ws.AdminPW = AdminPW : ws.CATKey = ""
        ws.UsingFixedPW = False : ws.ADAuthenticationEnabled = False : ws.ResetSDWhenViewed = False : ws.CATAPIIP = ""
        ws.SMTPHost = "127.0.0.1" : ws.SMTPUserID = "" : ws.SMTPPassword = "" : ws.FromEmail = "cat@example.com" : ws.AdminCopyEmail = ""
        ws.SendOTPUseSMS = True : ws.SendingSMSUseASP = True : ws.SendingSMSUseEmail = False
        ws.UsingASPURL = "http://127.0.0.1:8025/sms" : ws.UsingASPParameters = ""
        ws.SendOTPUseEmail = True : ws.SendOTPUseASP = False : ws.SentOTPMessage = "Your OTP is @@OTP"
        ws.DefaultDeploymentEmailFileLocation = TemplatePath : ws.DefaultDeploymentEmailSubject = "Your CAT"
        ws.DownloadCATURL = "http://localhost/cat" : ws.DeployedTokenIsValidFor = "24"
        ws.WebServiceName = "WSTESTS" : ws.DefaultJadName = "CAT" : ws.OTPLength = 6
        ' change runs after the baseline so it may override any field; a failed save fails the
        ' test with the object's ErrorMsg.
        change(ws)
        Assert.True(ws.SaveSettings(), ws.ErrorMsg)
    End Sub

    ' Calls a web method over HTTP POST and returns the string it answers.
    Public Function CallWS(ByVal method As String, ByVal ParamArray nameValues() As String) As String
        Dim form As New Specialized.NameValueCollection
        ' nameValues alternate name and value, so an odd count makes nameValues(i + 1) throw
        ' IndexOutOfRangeException.
        For i As Integer = 0 To nameValues.Length - 1 Step 2
            form.Add(nameValues(i), nameValues(i + 1))
        Next
        Using wc As New WebClient
            Dim doc As New XmlDocument
            ' The asmx answer is an XML document; the root element's InnerText is the returned
            ' string without its wrapper.
            doc.LoadXml(Text.Encoding.UTF8.GetString(wc.UploadValues(Url & "/" & method, form)))
            Return doc.DocumentElement.InnerText
        End Using
    End Function

    Public Function GetUser(ByVal login As String) As Object
        Dim u As Object = Nothing
        Dim v As New CATSERVERDLL2Lib.Validator With {.DSN = DSN}
        Assert.Equal(0, v.GetUser(login, u))
        Return u
    End Function

    ''' <summary>
    ''' Unlike GetUser, the engine's code is returned without an assert, so a missing identity does
    ''' not fail the call.
    ''' </summary>
    Public Function IsUser(ByVal login As String) As Integer
        Dim v As New CATSERVERDLL2Lib.Validator With {.DSN = DSN}
        Return v.IsUser(login)
    End Function

    Public Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using cn As New OdbcConnection("DSN=" & DSN), cmd As New OdbcCommand(sql, cn)
            For Each a As Object In args
                ' ODBC binds parameters by position, so args must come in the order of the ?
                ' markers in sql; the shared name p does not matter.
                cmd.Parameters.AddWithValue("p", a)
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub Sql(ByVal sql As String)
        Using cn As New OdbcConnection("DSN=" & DSN), cmd As New OdbcCommand(sql, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Puts back the settings file as it was before the tests, or removes it when there was
        ' none.
        If SavedSettings IsNot Nothing Then
            File.WriteAllText(clsWebService.SettingsFilePath, SavedSettings)
        Else
            File.Delete(clsWebService.SettingsFilePath)
        End If
    End Sub

End Class
