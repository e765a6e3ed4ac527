Imports CATServerMS
Imports Microsoft.Win32

''' <summary>
''' What the identity tests share: a database of their own (catdb_ident, reached through the CATDB DSN with its Database
''' overridden), a registry folder and a web-service settings file of their own, the console's globals as the main form
''' and the login set them, and a UI thread on which the screens run and their dialogs are answered.
''' </summary>
<CollectionDefinition("identity", DisableParallelization:=True)>
Public Class IdentityCollection
End Class

Public Module IdentityEnv
    Public Const Db As String = "catdb_ident"
    Public Const Dsn As String = "CATDB;Database=" & Db
    Public Const RootPW As String = "Ident#Root1"
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "cat-ident-tests")
    ''' <summary>Forms other than message boxes that a test answers (frmSetPasswordType, frmSelectDeploymentEncMethod).</summary>
    Public DialogAction As Action(Of Form)

    Sub New()
        Directory.CreateDirectory(Dir)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"))
        Environment.SetEnvironmentVariable("CATASAPI_SETTINGS_FILE", Path.Combine(Dir, "Settings.xml"))
    End Sub

    ''' <summary>
    ''' A new database initialized by the engine (root only), the settings key holding DefDSN, DBType 2 and the given
    ''' name/value pairs, the web-service settings pointing at the same database, and root's admin session open.
    ''' </summary>
    Public Sub Reset(ByVal ParamArray settings() As String)
        TestDatabase.Create("DSN=CATDB", Db)
        Registry.LocalMachine.DeleteSubKeyTree("Software\SyvaVex\Settings", False)
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings")
            k.SetValue("DefDSN", Dsn)
            k.SetValue("DBType", "2")
            For i As Integer = 0 To settings.Length - 1 Step 2
                k.SetValue(settings(i), settings(i + 1))
            Next
        End Using
        File.WriteAllText(Environment.GetEnvironmentVariable("CATASAPI_SETTINGS_FILE"),
            "<Settings><EnableCATAPIServices>True</EnableCATAPIServices><WebServiceDSN>" & Dsn & "</WebServiceDSN>" &
            "<DefDSN>" & Dsn & "</DefDSN><DBType>2</DBType><WebServiceDBType>2</WebServiceDBType>" &
            "<SyvaVexServicePassword>svcpw</SyvaVexServicePassword><SendingSMSUseASP>True</SendingSMSUseASP>" &
            "<UsingASPURL>http://127.0.0.1:8025/sms</UsingASPURL><DeployedTokenIsValidFor>24</DeployedTokenIsValidFor>" &
            "<WebServiceName>IDT</WebServiceName><DefaultJadName>CAT</DefaultJadName></Settings>")
        Dim settingsObj As Object = GetType(clsGlobals).GetField("MySettings", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        settingsObj.Refresh()
        clsGlobals.DefDSN = Dsn
        clsGlobals.DBType = 2
        clsGlobals.SCV = New CATSERVERDLL2Lib.Validator With {.DSN = Dsn, .DBType = CATSERVERDLL2Lib.DBTypeEnum.dbtMySQL}
        Assert.Equal(0, clsGlobals.SCV.Initialize(RootPW))
        clsGlobals.AdminID = "root"
        clsGlobals.AdminPW = RootPW
        Assert.True(clsGlobals.StartAdminSession())
        DialogAction = Nothing
    End Sub

    Public Function Query(ByVal sql As String) As DataTable
        Using cn As New OdbcConnection("DSN=" & Dsn), cmd As New OdbcCommand(sql, cn)
            Dim t As New DataTable
            cn.Open()
            Using r As OdbcDataReader = cmd.ExecuteReader()
                t.Load(r)
            End Using
            Return t
        End Using
    End Function

    Public Function Row(ByVal login As String) As DataRow
        Dim t As DataTable = Query("SELECT UserID, FullName, Email, SMSNumber, OrgUnit, Random, Comment, ExpirationDate, FailedRequests, " &
            "UserAuthLevel, DeployedKey, Enabled + 0 AS Enabled, SMSEnabled + 0 AS SMSEnabled, OnFixedPassword + 0 AS OnFixedPassword " &
            "FROM Users WHERE LoginName = '" & login & "'")
        Return If(t.Rows.Count = 0, Nothing, t.Rows(0))
    End Function

    ''' <summary>The engine's view of an identity (its SecretData and current OTP).</summary>
    Public Function EngineUser(ByVal login As String) As Object
        Dim u As Object = Nothing
        Assert.Equal(0, clsGlobals.SCV.GetUser(login, u))
        Return u
    End Function

    ''' <summary>
    ''' Runs body on an STA thread of its own. A timer there answers each message box with the first of its buttons
    ''' named in answers (else its first button), keeping its text in messages, and hands other dialogs to DialogAction.
    ''' </summary>
    Public Sub OnUI(ByVal body As Action(Of List(Of String), List(Of String)))
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim messages As New List(Of String), answers As New List(Of String)
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                            If f.GetType().Name = "MessageBoxForm" Then
                                messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                Dim buttons As List(Of Button) = f.Controls.OfType(Of Button)().ToList()
                                Dim pick As Button = buttons.FirstOrDefault(Function(b) answers.Contains(b.Text.Replace("&", "")))
                                If pick Is Nothing Then pick = buttons(0)
                                pick.PerformClick()
                            ElseIf f.Modal AndAlso DialogAction IsNot Nothing Then
                                DialogAction(f)
                            End If
                        Next
                    End Sub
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

    ''' <summary>A screen (user control) of the console on a shown form, loaded.</summary>
    Public Function Host(ByVal screen As Control) As Control
        Dim f As New Form With {.Width = 1200, .Height = 900}
        f.Controls.Add(screen)
        f.Show()
        Pump()
        Return screen
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Calls a handler or method the screen keeps private, as the click that raises it would.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    Public Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>The text of the newest file in folder that contains text (the SMTP sink's and the SMS gateway's messages).</summary>
    Public Function MessageWith(ByVal folder As String, ByVal text As String) As String
        For i As Integer = 1 To 20
            If Directory.Exists(folder) Then
                For Each f As String In Directory.GetFiles(folder, "*", SearchOption.AllDirectories)
                    Dim s As String = File.ReadAllText(f)
                    If s.Contains(text) Then Return s
                Next
            End If
            Threading.Thread.Sleep(250)
        Next
        Return Nothing
    End Function
End Module
