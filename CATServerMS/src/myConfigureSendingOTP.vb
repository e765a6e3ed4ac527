' Loads the OTP-sending settings from the shared settings object into the form and limits the
' delivery choices to the services that are enabled. On save, the validity minutes are parsed
' first, then the settings are updated, and then the web service is asked to store them. The web
' service gets the enable flag, the message and the three channel choices.
Option Strict Off
Option Explicit On

''' <summary>
''' Class myConfigureSendingOTP - Configure the OTP sending by SMS, Email or ASP.
''' </summary>
Public Class myConfigureSendingOTP

    ''' <summary>
    ''' Controls are filled from the saved settings first, then overridden. A channel saved as
    ''' chosen is still unchecked and disabled when its service is turned off.
    ''' </summary>
    Private Sub myConfigureSendingOTP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ckEnableSendOTP.Checked = clsGlobals.MySettings.EnableSendOTPService
        txtSentOTPValidTime.Text = CStr(clsGlobals.MySettings.SentOTPValidTime)
        txtSentOTPMessage.Text = clsGlobals.MySettings.SentOTPMessage
        rbUseASP.Checked = clsGlobals.MySettings.SendOTPUseASP
        rbUseEmail.Checked = clsGlobals.MySettings.SendOTPUseEmail
        rbUseSMS.Checked = clsGlobals.MySettings.SendOTPUseSMS

        ' disable the SMS, email or ASP send option if it is not enabled
        If Not clsGlobals.MySettings.EnableSMSServices Then
            rbUseSMS.Checked = False
            rbUseSMS.Enabled = False
        End If
        If Not clsGlobals.MySettings.EnableEmailServices Then
            rbUseEmail.Checked = False
            rbUseEmail.Enabled = False
        End If
        If Not clsGlobals.MySettings.EnableUsingASP Then
            rbUseASP.Checked = False
            rbUseASP.Enabled = False
        End If
        ' When all three services are off, the OTP switch is cleared and locked whatever value was
        ' saved, so a later save stores False.
        If Not clsGlobals.MySettings.EnableSMSServices And Not clsGlobals.MySettings.EnableEmailServices And Not clsGlobals.MySettings.EnableUsingASP Then
            ckEnableSendOTP.Checked = False
            ckEnableSendOTP.Enabled = False
            MsgBox("Notice. No delivery service is enabled. You need to configure the SMS or Email or ASP Sending befor enabling the Sending OTP.")
        End If
    End Sub

    Private Sub pbSaveSMSSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveSMSSettings.Click
        Dim validTime As Integer
        Try
            validTime = CInt(txtSentOTPValidTime.Text)
        Catch ex As Exception
            MsgBox("Please enter a valid number of minutes for the OTP validity time.")
            Exit Sub
        End Try
        ' Global settings change here, before the web service call, so they keep the new values
        ' even if SaveSettings fails below.
        clsGlobals.MySettings.EnableSendOTPService = ckEnableSendOTP.Checked
        ' CInt rounds "2.5" to 2 and throws on empty or non-numeric text. That is checked above,
        ' before any setting is updated.
        clsGlobals.MySettings.SentOTPValidTime = validTime
        clsGlobals.MySettings.SentOTPMessage = txtSentOTPMessage.Text
        clsGlobals.MySettings.SendOTPUseASP = rbUseASP.Checked
        clsGlobals.MySettings.SendOTPUseEmail = rbUseEmail.Checked
        clsGlobals.MySettings.SendOTPUseSMS = rbUseSMS.Checked
        ' The service object is built from the configured API URL, and its values are copied back
        ' from the just-updated settings.
        Dim WS As New CATUtilities.clsWebService(clsGlobals.MySettings.CATASAPIServicesURL)
        WS.EnableSendOTPService = clsGlobals.MySettings.EnableSendOTPService
        WS.SentOTPMessage = clsGlobals.MySettings.SentOTPMessage
        WS.SendOTPUseASP = clsGlobals.MySettings.SendOTPUseASP
        WS.SendOTPUseEmail = clsGlobals.MySettings.SendOTPUseEmail
        WS.SendOTPUseSMS = clsGlobals.MySettings.SendOTPUseSMS
        ' On failure the service's error text is shown. The success message appears only when
        ' SaveSettings returns True.
        If Not WS.SaveSettings Then
            Me.Cursor = Cursors.Default
            MsgBox("Could not save to the Settings file. Reason: " & WS.ErrorMsg)
            Exit Sub
        End If
        MsgBox("Sending OTP Service settings saved.")

    End Sub

End Class
