' A settings panel that picks one of three login modes (no extra password, an AD password, or a
' fixed-length extra password), edits the LDAP path and a separator or length value, tests AD
' credentials and saves. Load copies values from clsGlobals.MySettings into the controls. The
' radio-button handlers write the mode flags straight into MySettings, log an admin event and mark
' a save as pending. pbSaveSettings_Click copies the path and separator and, when API services are
' on, sends all five values to the web service. Leaving the panel runs that save if one is
' pending.
Imports CATUtilities

Public Class myConfigureAdditionalPW
    ''' <summary>
    ''' Built once, with the URL as it stands when the panel is created; used only by the save when
    ''' EnableCATAPIServices is set.
    ''' </summary>
    Private myWebService As New clsWebService(clsGlobals.MySettings.CATASAPIServicesURL)
    ''' <summary>
    ''' Last error text, filled by ADAuthenticateUser or by a failed web-service save, and shown by
    ''' the test button.
    ''' </summary>
    Private my_errormsg As String = ""
    ''' <summary>
    ''' True until the end of Load, so the radio handlers don't write settings or log events while
    ''' Load sets Checked.
    ''' </summary>
    Private my_FromIsLoading As Boolean = True
    ''' <summary>
    ''' Set by the mode and checkbox handlers and cleared only by a save that got through every
    ''' step; the Leave handler checks it.
    ''' </summary>
    Private my_saveisrequired As Boolean = False
    Private Sub myADAuthentication_Load(sender As Object, e As EventArgs) Handles Me.Load
        ADPath_Txt.Text = clsGlobals.MySettings.ADAuthDomainPath
        rbUseADAuthentication.Checked = clsGlobals.MySettings.ADAuthenticationEnabled
        rbUseFixedPW.Checked = clsGlobals.MySettings.UsingFixedPW
        ckUseAD4SMSOnly.Checked = clsGlobals.MySettings.UseADForSMSOnly
        Label2.Text = "Password entry format: Password"
        Label3.Text = "OTP."
        ' In fixed mode the same text box holds a password length, so the labels are reworded.
        If rbUseFixedPW.Checked Then
            Label2.Text = "Fixed Password length:"
            Label3.Text = "Chars."
        End If
        ' The SMS-only option applies to AD mode alone.
        If rbUseADAuthentication.Checked Then
            ckUseAD4SMSOnly.Enabled = True
        Else
            ckUseAD4SMSOnly.Enabled = False
        End If
        ' Assigning the text raises txtPWSeparator_TextChanged, so the loaded value goes through
        ' the same checks as typed input.
        txtPWSeparator.Text = clsGlobals.MySettings.ADAuthSeparator
        If ADPath_Txt.Text.Length = 0 Then
            ADPath_Txt.Text = ""
            Try
                Dim rootDSE As New System.DirectoryServices.DirectoryEntry("LDAP://RootDSE")
                ' Reading SchemaClassName forces the bind, so an unreachable directory fails here
                ' and lands in the Catch.
                Dim className As Object = rootDSE.SchemaClassName
                ADPath_Txt.Text = "LDAP://" & rootDSE.Properties("defaultNamingContext").Value
            Catch ex As Exception
                MsgBox("Active Directory default path was not found. You'll need to enter the AD Path.", MsgBoxStyle.Information, "AD Path not found")
                ' Prefills the scheme so the user only types the rest of the path.
                ADPath_Txt.Text = "LDAP://"
            End Try

        End If
        setPWExample()
        my_FromIsLoading = False
    End Sub
    ''' <summary>
    ''' Shows a sample entry only in AD mode with a non-empty separator; for example "/" gives
    ''' "Example: adpassword/15GH78". Otherwise the label stays blank.
    ''' </summary>
    Sub setPWExample()
        Label4.Text = ""
        If txtPWSeparator.Text.Length > 0 And
           rbUseADAuthentication.Checked Then
            Label4.Text = "Example: adpassword" & txtPWSeparator.Text & "15GH78"
            Label4.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' The box is a separator in AD mode and a length in fixed mode. Empty input is reset to "/",
    ''' or to "4" in fixed mode. In fixed mode a non-numeric value such as "x" becomes "4". Each
    ''' reset raises this handler again, now with a valid value.
    ''' </summary>
    Private Sub txtPWSeparator_TextChanged(sender As Object, e As EventArgs) Handles txtPWSeparator.TextChanged
        If txtPWSeparator.Text.Length = 0 Then
            MsgBox("Invalid separator.")
            txtPWSeparator.Text = "/"
            If rbUseFixedPW.Checked Then
                txtPWSeparator.Text = "4"
            End If
        End If
        If rbUseFixedPW.Checked Then
            If Not IsNumeric(txtPWSeparator.Text) Then
                MsgBox("Fixed Password length must be numeric.")
                txtPWSeparator.Text = "4"
            End If
        End If
        setPWExample()
    End Sub

    ''' <summary>
    ''' The mode flags were already written by the radio handlers. This copies the path and
    ''' separator and forces UseADForSMSOnly off outside AD mode. Only an empty path is rejected: a
    ''' path of spaces passes the check and is trimmed.
    ''' </summary>
    Private Sub pbSaveSettings_Click(sender As Object, e As EventArgs) Handles pbSaveSettings.Click
        If ADPath_Txt.Text.Length = 0 Then
            MsgBox("You must enter a valid LDAP domain path. For example: LDAP://domain.com")
            Exit Sub
        End If
        clsGlobals.MySettings.ADAuthDomainPath = ADPath_Txt.Text.Trim
        clsGlobals.MySettings.ADAuthSeparator = txtPWSeparator.Text
        If rbUseADAuthentication.Checked Then
            clsGlobals.MySettings.UseADForSMSOnly = ckUseAD4SMSOnly.Checked
        Else
            ckUseAD4SMSOnly.Checked = False
            clsGlobals.MySettings.UseADForSMSOnly = False
        End If

        If clsGlobals.MySettings.EnableCATAPIServices Then
            Me.myWebService.ADAuthenticationEnabled = clsGlobals.MySettings.ADAuthenticationEnabled
            Me.myWebService.ADAuthDomainPath = clsGlobals.MySettings.ADAuthDomainPath
            Me.myWebService.ADAuthSeparator = clsGlobals.MySettings.ADAuthSeparator
            Me.myWebService.UsingFixedPW = clsGlobals.MySettings.UsingFixedPW
            Me.myWebService.UseADForSMSOnly = clsGlobals.MySettings.UseADForSMSOnly

            ' On failure it returns before clearing my_saveisrequired, so leaving the panel will
            ' try the save again.
            If Not Me.myWebService.SaveSettings() Then
                my_errormsg = myWebService.ErrorMsg
                MsgBox("Settings was not saved for web services. Reason: " & my_errormsg)
                Exit Sub
            End If
        End If
        MsgBox("Settings saved.")
        my_saveisrequired = False
    End Sub

    ''' <summary>
    ''' Checks that all three fields are filled, then binds with the typed credentials. On failure
    ''' it shows the reason stored in my_errormsg.
    ''' </summary>
    Private Sub pbTestADAuthentication_Click(sender As Object, e As EventArgs) Handles pbTestADAuthentication.Click
        If ADPath_Txt.Text.Length = 0 Then
            MsgBox("You must enter a valid LDAP domain path. For example: LDAP://domain.com")
            Exit Sub
        End If
        If txtUserID.Text.Length = 0 Then
            MsgBox("Please enter a valid User ID.")
            Exit Sub
        End If
        If txtPassword.Text.Length = 0 Then
            MsgBox("Please enter a valid AD Password.")
            Exit Sub
        End If
        If ADAuthenticateUser(ADPath_Txt.Text, txtUserID.Text, txtPassword.Text) Then
            MsgBox("Successfully Authenicated.")
        Else
            MsgBox("Failed. Reason: " & my_errormsg)
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the bind succeeds. Any exception, including the empty-password one,
    ''' becomes False, with its message in my_errormsg.
    ''' </summary>
    Function ADAuthenticateUser(ByVal path As String, ByVal user As String, ByVal pass As String) As Boolean

        my_errormsg = ""
        ' The constructor does not contact the server. Reading SchemaClassName forces the bind with
        ' these credentials, and a failed bind throws. Mono binds anonymously when the password is
        ' empty: that is no bind as this user.
        Dim ADEntry As New System.DirectoryServices.DirectoryEntry(path, user, pass)
        Try
            If pass.Length = 0 Then Throw New Exception("No AD password was given.")
            Dim retobj As Object = ADEntry.SchemaClassName
            Return True
        Catch ex As Exception
            my_errormsg = ex.Message
            Return False
        Finally
            ' Releases the entry on both the success and the failure path.
            ADEntry.Dispose()
        End Try

    End Function

    Private Sub rbUseNoAdditionalPW_CheckedChanged(sender As Object, e As EventArgs) Handles rbUseNoAdditionalPW.CheckedChanged
        ' CheckedChanged fires both for the button being unchecked and for the one being checked,
        ' so only the newly checked button acts.
        If rbUseNoAdditionalPW.Checked And Not my_FromIsLoading Then
            clsGlobals.MySettings.UsingFixedPW = False
            clsGlobals.MySettings.ADAuthenticationEnabled = False
            clsGlobals.MySettings.UseADForSMSOnly = False
            ckUseAD4SMSOnly.Checked = False
            my_saveisrequired = True
            Dim myevent As New clsLogEvent
            myevent.UserID = clsGlobals.AdminIDNum
            myevent.LoginName = clsGlobals.AdminID
            myevent.AdminUserID = clsGlobals.AdminIDNum
            myevent.EventType = clsADO.AdminEventType.Admin_Event
            myevent.EventDescription = "Adminstrator Changed system settings to Not Using Fixed Password"
            myevent.AddEvent()
        End If
    End Sub

    Private Sub rbUseADAuthentication_CheckedChanged(sender As Object, e As EventArgs) Handles rbUseADAuthentication.CheckedChanged
        If rbUseADAuthentication.Checked And Not my_FromIsLoading Then
            clsGlobals.MySettings.UsingFixedPW = False
            clsGlobals.MySettings.ADAuthenticationEnabled = True
            Label2.Text = "Password entry format: Password"
            Label3.Text = "OTP."
            my_saveisrequired = True
            ' A numeric length left over from fixed mode, such as "4", is swapped for "/". That
            ' assignment raises TextChanged, which refreshes the example.
            If txtPWSeparator.Text.Length > 0 Then
                If IsNumeric(txtPWSeparator.Text) Then
                    txtPWSeparator.Text = "/"
                End If
            End If
            Dim myevent As New clsLogEvent
            myevent.UserID = clsGlobals.AdminIDNum
            myevent.LoginName = clsGlobals.AdminID
            myevent.AdminUserID = clsGlobals.AdminIDNum
            myevent.EventType = clsADO.AdminEventType.Admin_Event
            myevent.EventDescription = "Adminstrator Changed system settings to Using AD Password Authentication"
            myevent.AddEvent()
        End If
        ' Runs on uncheck as well as check, and also during Load, so the checkbox's enabled state
        ' follows this button.
        If rbUseADAuthentication.Checked Then
            ckUseAD4SMSOnly.Enabled = True
        Else
            ckUseAD4SMSOnly.Enabled = False
        End If
    End Sub

    Private Sub rbUseFixedPW_CheckedChanged(sender As Object, e As EventArgs) Handles rbUseFixedPW.CheckedChanged
        If rbUseFixedPW.Checked And Not my_FromIsLoading Then
            clsGlobals.MySettings.UsingFixedPW = True
            clsGlobals.MySettings.ADAuthenticationEnabled = False
            clsGlobals.MySettings.UseADForSMSOnly = False
            ckUseAD4SMSOnly.Checked = False
            Label2.Text = "Fixed Password length:"
            Label3.Text = "Chars."
            my_saveisrequired = True
            ' A separator such as "/" is not a length, so it is replaced by "4".
            If txtPWSeparator.Text.Length > 0 Then
                If Not IsNumeric(txtPWSeparator.Text) Then
                    txtPWSeparator.Text = "4"
                End If
            End If
            Dim myevent As New clsLogEvent
            myevent.UserID = clsGlobals.AdminIDNum
            myevent.LoginName = clsGlobals.AdminID
            myevent.AdminUserID = clsGlobals.AdminIDNum
            myevent.EventType = clsADO.AdminEventType.Admin_Event
            myevent.EventDescription = "Adminstrator Changed system settings to Using additional Password"
            myevent.AddEvent()
        End If
    End Sub

    ''' <summary>
    ''' The setting is copied only in AD mode, but a save is marked as pending in any mode.
    ''' </summary>
    Private Sub ckUseAD4SMSOnly_CheckedChanged(sender As Object, e As EventArgs) Handles ckUseAD4SMSOnly.CheckedChanged
        If rbUseADAuthentication.Checked Then
            clsGlobals.MySettings.UseADForSMSOnly = ckUseAD4SMSOnly.Checked
        End If
        my_saveisrequired = True

    End Sub

    ''' <summary>
    ''' Calls the save handler directly. If the path is empty, that save stops with its message and
    ''' the flag stays set.
    ''' </summary>
    Private Sub myConfigureAdditionalPW_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        If my_saveisrequired Then
            MsgBox("Some settings were changed but not saved. They will be saved now.")
            pbSaveSettings_Click(sender, e)
        End If
    End Sub

End Class
