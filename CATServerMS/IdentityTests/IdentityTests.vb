Imports CATServerMS
Imports Microsoft.Win32

''' <summary>
''' The Identity Manager (myUsersList), Identity OTP Details (myUserOTPDetails, frmSecretDataResponse) and the CSV import
''' (myUsersImportCSV), driven through the screens' own methods and controls as the main form's toolbar and menus call them.
''' </summary>
<Collection("identity")>
Public Class IdentityTests

    ''' <summary>
    ''' Scans the grid for the row whose LoginName cell equals login; -1 when none matches, which
    ''' makes the callers' grid.Rows(-1) throw.
    ''' </summary>
    Private Shared Function RowOf(ByVal grid As DataGridView, ByVal login As String) As Integer
        For Each r As DataGridViewRow In grid.Rows
            If CStr(r.Cells("LoginName").Value) = login Then Return r.Index
        Next
        Return -1
    End Function

    ''' <summary>A click on a cell of the identity's row, as the grid raises it.</summary>
    Private Shared Sub ClickRow(ByVal screen As Control, ByVal login As String)
        Dim grid As DataGridView = Find(Of DataGridView)(screen, "UsersView1")
        Dim i As Integer = RowOf(grid, login)
        ' Setting the current cell first makes the grid's state match the click the handler then
        ' receives for the LoginName column of that row.
        grid.CurrentCell = grid.Rows(i).Cells("LoginName")
        CallPrivate(screen, "UsersView1_CellClick", grid, New DataGridViewCellEventArgs(grid.Columns("LoginName").Index, i))
    End Sub

    Private Shared Sub SelectRows(ByVal screen As Control, ByVal ParamArray logins() As String)
        Dim grid As DataGridView = Find(Of DataGridView)(screen, "UsersView1")
        ' Selection is cleared first so the screen's actions see only the listed rows.
        grid.ClearSelection()
        For Each l As String In logins
            grid.Rows(RowOf(grid, l)).Selected = True
        Next
    End Sub

    Private Shared Sub AddIdentity(ByVal screen As Object, ByVal login As String, ByVal fullName As String, ByVal email As String, ByVal cell As String)
        ' Calls are late-bound on the screen; clearing first keeps values from an earlier add or
        ' row click out of the new identity, and OrgUnit is Sales each time.
        screen.ClearDataEntryFiels()
        Find(Of TextBox)(screen, "txtLoginName").Text = login
        Find(Of TextBox)(screen, "txtFullName").Text = fullName
        Find(Of TextBox)(screen, "txtEmail").Text = email
        Find(Of TextBox)(screen, "CellularNo_Txt").Text = cell
        Find(Of ComboBox)(screen, "pdOrgUnit").Text = "Sales"
        screen.AddUser()
    End Sub

    <Fact>
    Public Sub AddIdentity_creates_it_in_the_engine_and_refuses_a_duplicate_or_an_empty_name()
        ' A fresh database is made for this test, so the Users count checked at the end covers
        ' only what this test adds.
        Reset()
        OnUI(Sub(messages, answers)
                 answers.Add("OK")
                 Dim screen As Object = Host(New myUsersList)
                 AddIdentity(screen, "alice", "Alice Smith", "alice@example.com", "15550001")
                 Assert.Empty(messages)
                 Dim r As DataRow = Row("alice")
                 Assert.Equal("Alice Smith", r("FullName"))
                 Assert.Equal("15550001", r("SMSNumber"))
                 Assert.Equal("Sales", r("OrgUnit"))
                 ' A new identity is stored with UserAuthLevel 2 and enabled; Row reads Enabled as
                 ' Enabled + 0 so it comes back as a number.
                 Assert.Equal(2, CInt(r("UserAuthLevel")))
                 Assert.Equal(1, CInt(r("Enabled")))
                 ' The default password is accepted for alice here, whereas the CSV import test
                 ' expects 8 for carol.
                 Assert.Equal(0, clsGlobals.SCV.CheckPartialLogon("alice", "NoPassword", "test", "test"))
                 Assert.True(RowOf(Find(Of DataGridView)(screen, "UsersView1"), "alice") >= 0)
                 Assert.Contains("Sales", Find(Of ComboBox)(screen, "pdOrgUnit").Items.Cast(Of Object).Select(Function(o) CStr(o)))

                 ' Three failing adds in turn: a duplicate login, an empty login and one with a
                 ' character the screen rejects, each expected to raise exactly one message in
                 ' that order.
                 AddIdentity(screen, "alice", "Alice Again", "", "")
                 AddIdentity(screen, "", "Nobody", "", "")
                 AddIdentity(screen, "bad$name", "Bad Name", "", "")
                 Assert.Equal(3, messages.Count)
                 Assert.Equal("Had an error defining the user: User already exists", messages(0))
                 Assert.Equal("Please enter required data. Login Name is missing.", messages(1))
                 Assert.StartsWith("Name is invalid.", messages(2))
                 ' The duplicate did not overwrite alice, and the count of 2 shows none of the
                 ' three was stored.
                 Assert.Equal("Alice Smith", Row("alice")("FullName"))
                 Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Users")))
             End Sub)
    End Sub

    <Fact>
    Public Sub IdentityActions_update_reseed_disable_enable_retype_and_remove_the_selected_identities()
        Reset()
        OnUI(Sub(messages, answers)
                 answers.Add("OK")
                 Dim screen As Object = Host(New myUsersList)
                 AddIdentity(screen, "alice", "Alice Smith", "alice@example.com", "15550001")
                 AddIdentity(screen, "bob", "Bob Jones", "bob@example.com", "15550002")
                 ' Captured before any action so the reseed below can be detected.
                 Dim sd As String = EngineUser("alice").SecretData

                 ' A click loads the row, expiration date included; Update saves the form.
                 ClickRow(screen, "alice")
                 ' Only the dates are compared, leaving aside any time part in the picker or the
                 ' stored value.
                 Assert.Equal(CDate(Row("alice")("ExpirationDate")).Date, Find(Of DateTimePicker)(screen, "ExpirationDate_Dt").Value.Date)
                 Find(Of TextBox)(screen, "txtFullName").Text = "Alice B. Smith"
                 Find(Of DateTimePicker)(screen, "ExpirationDate_Dt").Value = New Date(2031, 5, 6)
                 screen.UpdateUser()
                 Assert.Equal("Alice B. Smith", Row("alice")("FullName"))
                 Assert.Equal(New Date(2031, 5, 6), CDate(Row("alice")("ExpirationDate")).Date)

                 ' Change seed: a new Random, so the engine gives a new SecretData.
                 ClickRow(screen, "alice")
                 screen.Randomize()
                 Assert.NotEqual(sd, EngineUser("alice").SecretData)

                 ' Every identity gets FailedRequests 3 so the reset to 0 by EnableUser is
                 ' visible.
                 Exec("UPDATE Users SET FailedRequests = 3")
                 SelectRows(screen, "alice", "bob")
                 screen.DisableUser()
                 Assert.Equal(0, CInt(Row("alice")("Enabled")))
                 Assert.Equal(0, CInt(Row("bob")("Enabled")))
                 SelectRows(screen, "alice", "bob")
                 screen.EnableUser()
                 Assert.Equal(1, CInt(Row("bob")("Enabled")))
                 Assert.Equal(0, CInt(Row("bob")("FailedRequests")))
                 ' Enabling also moves the expiration date more than nine years ahead.
                 Assert.True(CDate(Row("bob")("ExpirationDate")) > Now.AddYears(9))

                 SelectRows(screen, "bob")
                 ' The second handler given to OnUI fills the form this action opens, choosing sms
                 ' and pressing pbSet; bob then has SMS on and fixed password off.
                 screen.ChangePasswordType()
                 Assert.Equal(1, CInt(Row("bob")("SMSEnabled")))
                 Assert.Equal(0, CInt(Row("bob")("OnFixedPassword")))

                 SelectRows(screen, "alice", "bob")
                 screen.DeleteUser()
                 Assert.Null(Row("alice"))
                 Assert.Null(Row("bob"))
                 ' Removing two identities is expected to add two EventLog rows with EventID 8.
                 Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM EventLog WHERE EventID = 8")))
                 Assert.Contains("Successfuly Removed: 2 identities.", messages)
             End Sub,
             Sub(f)
                 Find(Of ComboBox)(f, "pdPasswordType").Text = "sms"
                 Find(Of Button)(f, "pbSet").PerformClick()
             End Sub)
    End Sub

    <Fact>
    Public Sub Deploy_by_email_and_by_sms_sends_the_key_that_GetCATToken_redeems()
        ' Cell numbers come from "1555000" & (i + 2): bob gets 15550002, carol 15550003, dave
        ' 15550004.
        Dim bySms() As String = {"bob", "carol", "dave"}
        Dim template As String = Path.Combine(Dir, "deploy.txt")
        File.WriteAllText(template, "Hello @@UN, your CAT for @@LN: @@URL")
        ' The name/value pairs become registry settings for the deployment mail: the SMTP host,
        ' sender, subject, template and download URL.
        Reset("SMTPHost", "127.0.0.1", "FromEmail", "cat@example.com", "DefaultDeploymentEmailSubject", "Your CAT",
              "DefaultDeploymentEmailFileLocation", template, "DownloadCATURL", "http://localhost/catdl")
        OnUI(Sub(messages, answers)
                 answers.Add("OK")
                 Dim screen As Object = Host(New myUsersList)
                 AddIdentity(screen, "alice", "Alice Smith", "alice@example.com", "15550001")
                 For i As Integer = 0 To 2
                     AddIdentity(screen, bySms(i), bySms(i), bySms(i) & "@example.com", "1555000" & (i + 2))
                 Next
                 SelectRows(screen, "alice")
                 ' One email deploy for alice and one SMS deploy for the three others; the second
                 ' handler given to OnUI fills the deployment form each time, and the two calls
                 ' are expected to report success twice in all.
                 screen.DeployUsers("EMAIL")
                 SelectRows(screen, bySms)
                 screen.DeployUsers("SMS")
                 Assert.Equal(2, messages.Where(Function(m) m = "Deployment was successful").Count())
             End Sub, Sub(f)
                          ' Encrypted with the same password, and a verification text.
                          Find(Of RadioButton)(f, "rdbSameKey").Checked = True
                          Find(Of TextBox)(f, "txtEncryptionKey").Text = "vcsecret1"
                          Find(Of TextBox)(f, "txtVerificationText").Text = "verify-text-01"
                          Find(Of Button)(f, "pbContinue").PerformClick()
                      End Sub)

        Dim aliceKey As String = CStr(Row("alice")("DeployedKey"))
        Assert.StartsWith("K", aliceKey)
        ' The template's @@UN becomes the full name, @@LN the login and @@URL the download URL
        ' with ?key= and the DeployedKey, as in ...catdl?key=K... for alice.
        Assert.Contains("Hello Alice Smith, your CAT for alice: http://localhost/catdl?key=" & aliceKey, Received(SinkDir, aliceKey))
        ' Three sends by SMS in a row from one console each reach the gateway.
        For i As Integer = 0 To 2
            Dim key As String = CStr(Row(bySms(i))("DeployedKey"))
            Assert.StartsWith("K", key)
            Assert.Contains("cellularno=1555000" & (i + 2), Received(GatewayDir, key))
        Next
        ' Four deployed identities, four EventID 14 rows.
        Assert.Equal(4, CInt(Scalar("SELECT COUNT(*) FROM EventLog WHERE EventID = 14")))
        ' The verification text typed in the form is stored as given.
        Assert.Equal("verify-text-01", Row("alice")("DeployedVT"))

        Dim getToken As New Global.clsGetToken With {.CallingIP = "127.0.0.1"}
        Dim token As String = getToken.GetCATToken(aliceKey)
        ' The token names the site from WebServiceName IDT in the settings file Reset writes, and
        ' the account alice.
        Assert.StartsWith("&RC=0&site=IDT&account=alice&", token)
        ' The expected sd and vt are rebuilt with method 1 and the stored DeployedPW as the shared
        ' key, so the token must carry alice's current SecretData and the verification text
        ' encrypted the same way.
        Dim enc As New Global.clsSDEncryption With {.LoginName = "alice", .EncryptionMethod = 1, .SameEncryptionKey = CStr(Row("alice")("DeployedPW"))}
        Assert.EndsWith("&enc=1&sd=" & enc.GetEncryptedSD(EngineUser("alice").SecretData) & "&vt=" & enc.GetEncryptedSD("verify-text-01"), token)
    End Sub

    <Fact>
    Public Sub OTPDetails_shows_and_verifies_the_OTP_resets_the_SD_and_answers_a_challenge_as_the_web_service()
        ' With ResetSDWhenViewed on, showing the SD must replace it.
        Reset("ResetSDWhenViewed", "True")
        OnUI(Sub(messages, answers)
                 answers.Add("OK")
                 AddIdentity(Host(New myUsersList), "alice", "Alice Smith", "alice@example.com", "15550001")
                 Dim screen As Object = Host(New myUserOTPDetails)
                 Dim grid As DataGridView = Find(Of DataGridView)(screen, "UsersView1")
                 ' A mouse click on a cell of alice's row loads and selects it.
                 Dim cellBox As Drawing.Rectangle = grid.GetCellDisplayRectangle(1, RowOf(grid, "alice"), False)
                 ' The mouse-down goes to the grid 3 pixels inside column 1 of alice's row, so the
                 ' grid raises its own events instead of a handler being called directly.
                 CallPrivate(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, cellBox.X + 3, cellBox.Y + 3, 0))
                 Assert.Equal("alice", Find(Of TextBox)(screen, "LoginName_Txt").Text)

                 Find(Of Button)(screen, "pbShowOTP").PerformClick()
                 Assert.Empty(messages)
                 Dim otp As TextBox = Find(Of TextBox)(screen, "OTP_Txt")
                 ' PasswordChar Chr(0) means the text box does not mask, so the OTP is shown in
                 ' clear.
                 Assert.Equal(Chr(0), otp.PasswordChar)
                 Assert.Equal(EngineUser("alice").OTP, otp.Text)
                 ' Showing the OTP adds one EventID 99 row for alice.
                 Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM EventLog WHERE EventID = 99 AND UserID = " & Row("alice")("UserID"))))

                 Find(Of TextBox)(screen, "VerifyOTP_Txt").Text = "ZZZZZZ"
                 Find(Of Button)(screen, "Verify_PB").PerformClick()
                 ' The second try uses the right OTP in lower case, and the messages show it
                 ' verifies, so this check ignores letter case.
                 Find(Of TextBox)(screen, "VerifyOTP_Txt").Text = EngineUser("alice").OTP.ToLower
                 Find(Of Button)(screen, "Verify_PB").PerformClick()
                 Assert.Equal({"Varify failed. Reason: Wrong one time password", "OTP was verified successfuly."}, messages.ToArray())

                 ' Reset & Show SD: a new SecretData, shown.
                 Dim sd As String = EngineUser("alice").SecretData
                 Find(Of Button)(screen, "pbShowSD").PerformClick()
                 Assert.NotEqual(sd, EngineUser("alice").SecretData)
                 Assert.Equal(EngineUser("alice").SecretData, Find(Of TextBox)(screen, "SecretData_Txt").Text)
             End Sub)

        ' The challenge/response without resetting the SD gives the web service's RequestSDResponse digits.
        Registry.LocalMachine.OpenSubKey("Software\SyvaVex\Settings", True).SetValue("ResetSDWhenViewed", "False")
        ' The setting is turned off straight in the registry and reloaded here, so the response
        ' form does not reset the SD and its answer can match the service's.
        Settings().Refresh()
        OnUI(Sub(messages, answers)
                 answers.Add("OK")
                 Dim form As New frmSecretDataResponse(CStr(Row("alice")("UserID")), "alice")
                 form.Show()
                 Find(Of TextBox)(form, "txtSDChallenge").Text = "1234567"
                 Find(Of Button)(form, "pbGenerateSDResponse").PerformClick()
                 ' A seven-character challenge is refused and leaves the response empty; eight
                 ' characters are accepted.
                 Assert.Equal("", Find(Of TextBox)(form, "txtSDResponse").Text)
                 Assert.Equal({"Please enter a valid Challenge value from your CAT. The Challenge has to be at least 8 characters."}, messages.ToArray())
                 Find(Of TextBox)(form, "txtSDChallenge").Text = "12345678"
                 Find(Of Button)(form, "pbGenerateSDResponse").PerformClick()
                 Dim sdResponse As New Global.clsGetSDResponse With {.CallingIP = "127.0.0.1"}
                 Dim service As String = sdResponse.GetSDResponse("alice", "12345678", "svcpw")
                 Assert.StartsWith("RC=0&SD=", service)
                 ' Substring(8) drops the eight characters of "RC=0&SD=", leaving the digits the
                 ' form should show.
                 Assert.Equal(service.Substring(8), Find(Of TextBox)(form, "txtSDResponse").Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub CsvImport_adds_each_row_through_addUser_and_reports_an_invalid_login_name()
        Dim csv As String = Path.Combine(Dir, "users.csv")
        ' A header, two valid rows, one with an invalid login and one with only a login; with the
        ' header skipped, four rows are shown.
        File.WriteAllText(csv, "login,name,email" & vbLf & "carol,Carol King,carol@example.com" & vbLf &
                               "bad$name,Bad Name,bad@example.com" & vbLf & "dave,Dave Brown,dave@example.com" & vbLf & "erin" & vbLf)
        Reset()
        OnUI(Sub(messages, answers)
                 answers.Add("OK")
                 Dim screen As Object = Host(New myUsersImportCSV)
                 Find(Of TextBox)(screen, "CSVFile_Txt").Text = csv
                 Find(Of TextBox)(screen, "Columns_Txt").Text = "3"
                 Find(Of CheckBox)(screen, "IgnoreFirstRow_Chk").Checked = True
                 Find(Of Button)(screen, "Show_PB").PerformClick()
                 Assert.Equal(4, Find(Of ListView)(screen, "CSVView").Items.Count)
                 ' Columns 0, 1 and 2 map to LoginName, FullName and Email.
                 screen.AssignColName("LoginName", 0)
                 screen.AssignColName("FullName", 1)
                 screen.AssignColName("Email", 2)
                 answers.Add("No")
                 Find(Of Button)(screen, "Import_PB").PerformClick()
                 Dim log As String() = Find(Of ListBox)(screen, "ImportLog_Lst").Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
                 Assert.Equal(3, log.Length)
                 ' Three log lines for four data rows; the second reports the invalid login as
                 ' Line:2, and erin is not added.
                 Assert.Equal("Line:2 problem adding user: User add: bad$name invalid Login Name.", log(1))
             End Sub)
        Assert.Equal("Carol King", Row("carol")("FullName"))
        Assert.Equal("dave@example.com", Row("dave")("Email"))
        ' An imported identity such as dave is stored disabled.
        Assert.Equal(0, CInt(Row("dave")("Enabled")))
        Assert.Null(Row("bad$name"))
        Assert.Null(Row("erin"))
        ' carol's default-password check gives 8, not the 0 an identity added on the screen gets.
        Assert.Equal(8, clsGlobals.SCV.CheckPartialLogon("carol", "NoPassword", "test", "test"))
    End Sub

End Class
