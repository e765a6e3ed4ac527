' A form for configuring the CAT AS API web service, kept in a clsWebService object built from the
' stored service URL. On load the controls are filled from that object, or with defaults when it
' reports an error. SaveSettings checks the form fields and checks the admin ID and password
' through SCV. Only when every check passes does it copy the form values and several MySettings
' values into the object and save it; any failure text is left in my_ErrorMsg. The test button
' runs SaveSettings first, then calls the service with the admin's current OTP.
Imports CATUtilities

Public Class myConfigureWebServices
    ''' <summary>
    ''' Built when the form is constructed. Its ErrorMsg is read in Load to choose between the
    ''' stored values and the defaults.
    ''' </summary>
    Dim myWebService As New clsWebService(MySettings.CATASAPIServicesURL)
    ''' <summary>
    ''' Set by every failing path of SaveSettings and shown by the callers after a False return. It
    ''' is not cleared on success.
    ''' </summary>
    Dim my_ErrorMsg As String = ""

    Private Sub myConfigureWebServices_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ckEnableCATASAPISevice.Checked = MySettings.EnableCATAPIServices
        pdWebServiceDBType.SelectedIndex = MySettings.DBType - 1
        grpCATASAPIService.Enabled = False
        ' Setting Checked above raises CheckedChanged when the value changes, which also runs
        ' refreshRBs. Either call can save disabled flags while the form is loading.
        refreshRBs()
        ' An empty ErrorMsg is taken to mean the stored web service settings were read.
        If myWebService.ErrorMsg.Length = 0 Then

            txtCATASAPIServicesURL.Text = myWebService.CATASAPIServiceURL
            txtAdminID.Text = myWebService.AdminID
            txtAdminPW.Text = (myWebService.AdminPW)
            txtRetypePW.Text = myWebService.AdminPW
            txtWebServiceDSN.Text = myWebService.WebServiceDSN
            pdWebServiceDBType.SelectedIndex = myWebService.WebServiceDBType - 1
            txtSyvaVexServicePassword.Text = myWebService.SyvaVexServicePassword
            txtSyvaVexServicePasswordRetype.Text = txtSyvaVexServicePassword.Text
            ckCreatLog.Checked = myWebService.CreatLog
            ckExtendedLog.Checked = myWebService.ExtendedLog
            ckEnableAdminServices.Checked = myWebService.EnableAdminServices
            ckEnableExternalRegistration.Checked = myWebService.EnableExternalRegistration
            txtCATAPIIP.Text = myWebService.CATAPIIP
        Else
            ' Without stored settings the form gets defaults: admin credentials from AdminID and
            ' AdminPW, the standard local service URL, logging on, and external registration and
            ' admin services off.
            txtAdminID.Text = AdminID
            txtAdminPW.Text = AdminPW
            txtRetypePW.Text = AdminPW
            txtCATASAPIServicesURL.Text = "http://localhost/CATASAPIService/Service.asmx"
            ckCreatLog.Checked = True
            ckEnableExternalRegistration.Checked = False
            ckEnableAdminServices.Checked = False
            ' This is only a warning. Loading carries on with the defaults.
            If Not System.IO.Directory.Exists("C:\Inetpub\wwwroot") Then
                MsgBox("Notice: " & vbCrLf & vbCrLf & " CAT could not identify the Web service root directory on the Server." & vbCrLf & vbCrLf & "The CAT AS Services require a local Web service.", MsgBoxStyle.Critical)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets which controls are enabled from the enable checkbox. When the service is disabled and
    ''' has a URL, it writes every enable flag as False and saves at once, bypassing the checks in
    ''' SaveSettings. The AD sync check runs last, so it forces external registration off even when
    ''' the service is enabled.
    ''' </summary>
    Private Sub refreshRBs()

        Me.Cursor = Cursors.WaitCursor
        grpCATASAPIService.Enabled = False
        pbTestService.Enabled = False
        ckEnableExternalRegistration.Enabled = ckEnableCATASAPISevice.Checked
        If Not ckEnableCATASAPISevice.Checked Then
            ckEnableExternalRegistration.Checked = False

            ' With an empty URL the disabled state is not saved.
            If myWebService.CATASAPIServiceURL.Length > 0 Then
                myWebService.EnableCATAPIServices = False
                myWebService.EnableCATDeployment = False
                myWebService.EnableExternalRegistration = False
                myWebService.SaveSettings()
            End If
        Else
            ' The save button is only ever enabled here, never disabled.
            pbSaveSettings.Enabled = True
            pbTestService.Enabled = True
            grpCATASAPIService.Enabled = True
        End If
        lblADSync.Visible = False
        If MySettings.ADSyncEnabled Then
            lblADSync.Visible = True
            ckEnableExternalRegistration.Checked = False
            ckEnableExternalRegistration.Enabled = False
            myWebService.EnableExternalRegistration = False

        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub pbSaveSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSaveSettings.Click
        ' The cursor is reset in both branches before the message box, so the wait cursor does not
        ' stay up during the dialog.
        Me.Cursor = Cursors.WaitCursor
        If SaveSettings() Then
            Me.Cursor = Cursors.Default
            MsgBox("CAT AS Web Service Settings Saved.")
        Else
            Me.Cursor = Cursors.Default
            MsgBox(my_ErrorMsg)
        End If
    End Sub

    ''' <summary>
    ''' Runs the checks in order and returns False at the first failure, after setting my_ErrorMsg.
    ''' myWebService is changed only after every check and the SCV logon check pass.
    ''' </summary>
    Private Function SaveSettings() As Boolean

        If txtAdminID.Text.Length = 0 Then
            my_ErrorMsg = "Please enter a valid Admin ID. It is recomeded that you define a dedicated Admin user id for the CAT Web Services."
            Return False
        End If

        If txtAdminPW.Text.Length = 0 Then
            my_ErrorMsg = "Please enter a valid Admin password"
            Return False
        End If

        ' Both admin passwords are trimmed before comparing. The service passwords below are
        ' compared untrimmed.
        If txtAdminPW.Text.Trim <> txtRetypePW.Text.Trim Then

            my_ErrorMsg = "Retype does not match Pwassword. Please re enter."
            Return False

        End If

        If txtCATASAPIServicesURL.Text.Length = 0 Then
            my_ErrorMsg = "Please enter a valid Path for the Web Services folder."
            Return False
        End If

        If Not txtCATASAPIServicesURL.Text.Contains("/CATASAPIService/Service.asmx") Then
            my_ErrorMsg = "The selected folder for CAT AS Web Services is not on the path off /CATASAPIService/Service.asmx"
            Return False
        End If

        ' The IP is optional. An empty field skips IsIP.
        If txtCATAPIIP.Text.Length > 0 Then
            If Not IsIP(txtCATAPIIP.Text) Then
                my_ErrorMsg = "Invalid CAT AS Service IP"
                Return False
            End If
        End If

        ' The service password is required only while the service is enabled.
        If ckEnableCATASAPISevice.Checked Then
            If txtSyvaVexServicePassword.Text.Length = 0 Then
                my_ErrorMsg = "Please enter a valid SMS Service Password."
                ' Exit_Line returns False, the same as the Return False used by the other checks.
                GoTo Exit_Line
            End If
            If txtSyvaVexServicePassword.Text <> txtSyvaVexServicePasswordRetype.Text Then
                my_ErrorMsg = "Service Password Retype does not match. Please enter a valid SMS Service Password."
                GoTo Exit_Line
            End If
        End If
        Try


            Dim result As Integer
            Dim AdminID As String
            Dim AdminPWRtns As String
            Dim User As Object
            User = Nothing

            AdminID = txtAdminID.Text.Trim
            ' IsUser returns 0 when the ID is unknown.
            If (SCV.IsUser(AdminID) = 0) Then
                my_ErrorMsg = "Admin ID does not exit. Please make sure that the Admin ID is defined."
                Return False
            End If
            ' GetUser returns 0 on success and fills User, which is read late-bound. An
            ' Administrator value of 0 rejects the user, and a nonzero result is turned into text
            ' by GetErrorString.
            result = SCV.GetUser(AdminID, User)
            If result = 0 Then
                If User.Administrator = 0 Then
                    my_ErrorMsg = "The Admin ID entered is not a valid Administrator. Please enter a valid Admin ID."
                    Return False
                End If

            Else
                my_ErrorMsg = GetErrorString(result)
                Return False
            End If

            AdminPWRtns = txtAdminPW.Text.Trim
            ' The password alone is checked (0 means accepted): a logon with the admin's current OTP
            ' would use that OTP up, and the service test that follows sends it.
            result = SCV.CheckPartialLogon(AdminID, AdminPWRtns, "Checking Web Service Admin ID", "CAT Management System")

            If result <> 0 Then
                my_ErrorMsg = "Admin PW is incorrect. Please enter a valid Admin Password."
                Return False

            End If
        Catch ex As Exception
            Dim msg As String = ex.Message
            my_ErrorMsg = msg
            Return False
        End Try


        myWebService.AdminID = txtAdminID.Text.Trim
        myWebService.AdminPW = (txtAdminPW.Text.Trim)
        ' Server-wide values from MySettings (key, DSN, OTP type and length, AD settings) go to
        ' the service along with the form values.
        myWebService.CATKey = MySettings.CompanyCATKey
        myWebService.DBType = MySettings.DBType
        myWebService.DefDSN = MySettings.DefDSN
        myWebService.EnableCATAPIServices = ckEnableCATASAPISevice.Checked
        myWebService.CATASAPIServiceURL = txtCATASAPIServicesURL.Text.Trim
        ' The stored URL is updated before the result of the save below is known.
        MySettings.CATASAPIServicesURL = txtCATASAPIServicesURL.Text.Trim
        myWebService.CreatLog = ckCreatLog.Checked
        myWebService.ExtendedLog = ckExtendedLog.Checked
        myWebService.WebServiceDSN = txtWebServiceDSN.Text.Trim
        ' This reverses the Load mapping: index 0 becomes type 1.
        myWebService.WebServiceDBType = pdWebServiceDBType.SelectedIndex + 1
        myWebService.EnableExternalRegistration = ckEnableExternalRegistration.Checked
        myWebService.CATAPIIP = txtCATAPIIP.Text.Trim
        myWebService.PWType = MySettings.OTPType
        myWebService.OTPLength = MySettings.OTPLength
        myWebService.SyvaVexServicePassword = txtSyvaVexServicePassword.Text
        myWebService.ADAuthenticationEnabled = MySettings.ADAuthenticationEnabled
        myWebService.ADAuthDomainPath = MySettings.ADAuthDomainPath
        myWebService.ADAuthSeparator = MySettings.ADAuthSeparator
        myWebService.ResetSDWhenViewed = MySettings.ResetSDWhenViewed

        ' An error from the object's own save replaces my_ErrorMsg.
        If Not myWebService.SaveSettings Then
            my_ErrorMsg = myWebService.ErrorMsg
            Return False
        End If

        Return True

Exit_Line:
        Return False

    End Function

    ''' <summary>
    ''' Saving first makes the service use the current settings and validates the admin. The admin's
    ''' OTP is then sent to VerifyOTP with the service password, and the RC= and ERROR= values of
    ''' the reply are reported.
    ''' </summary>
    Private Sub pbTestService_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbTestService.Click
        Dim result As Integer
        Dim retMsg As String = ""
        Dim ServiceWebservicePath As String
        Dim User As Object


        If Not SaveSettings() Then
            MsgBox(my_ErrorMsg)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        Dim sAPIServices As New CATServerMS.CATASAPIService.Service
        ServiceWebservicePath = txtCATASAPIServicesURL.Text

        ' When sysDebugServices is set, the proxy keeps its default Url instead of the one typed
        ' in.
        If Not sysDebugServices Then
            sAPIServices.Url = ServiceWebservicePath
        End If


        Try
            User = Nothing
            result = SCV.GetUser(txtAdminID.Text, User)
            ' If GetUser returns nonzero, retMsg stays empty and an empty message box is shown.
            If result = 0 Then
                Dim OTP As String
                Dim PWRtn As String
                OTP = User.OTP
                PWRtn = sAPIServices.VerifyOTP(txtAdminID.Text.Trim, OTP, (txtSyvaVexServicePassword.Text))
                ' The reply is uppercased so the keys match. An RC of "0" means the OTP was
                ' verified.
                If GetVariable("RC=", PWRtn.ToUpper) = "0" Then

                    retMsg = "CAT AS API Service test was successful." & vbCrLf
                Else
                    retMsg = "CAT AS API Service test failed. Return message: " & GetVariable("ERROR=", PWRtn.ToUpper) & vbCrLf
                End If

            End If

        Catch ex As Exception
            Dim msg As String
            msg = ex.Message
            retMsg = "CAT AS API Service test  failed. Test return message: " & msg & vbCrLf
        End Try
        Me.Cursor = Cursors.Default
        MsgBox(retMsg)


    End Sub

    Private Sub ckEnableCATASAPISevice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEnableCATASAPISevice.CheckedChanged
        ' The new state is written to MySettings and the service object at once. refreshRBs may
        ' then save the disabled state.
        MySettings.EnableCATAPIServices = ckEnableCATASAPISevice.Checked
        myWebService.EnableCATAPIServices = ckEnableCATASAPISevice.Checked
        refreshRBs()
    End Sub

    Private Sub ckEnableExternalRegistration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEnableExternalRegistration.CheckedChanged
        ' This changes only the in-memory object. It is written by the next SaveSettings, or by
        ' the save in refreshRBs.
        myWebService.EnableExternalRegistration = ckEnableExternalRegistration.Checked
    End Sub

    Private Sub ckEnableAdminServices_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEnableAdminServices.CheckedChanged
        ' This changes only the in-memory object. It is written by the next SaveSettings, or by
        ' the save in refreshRBs.
        myWebService.EnableAdminServices = ckEnableAdminServices.Checked
    End Sub


End Class
