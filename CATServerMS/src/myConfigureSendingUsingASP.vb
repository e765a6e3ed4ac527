Option Explicit On
Imports CATUtilities

Public Class myConfigureSendingUsingASP

    ' Purpose   : Sending using another SMS Provider. works through URL Activation /Posting or through calling the provider's WebService.
    '             NO Support mail and fax here


    Private Sub myConfigureSendingUsingASP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These values replace the placeholder parameter text set in the designer.
        ckSendingUsingASP.Checked = MySettings.EnableUsingASP
        txtASPParameters.Text = MySettings.UsingASPParameters
        txtASPURL.Text = MySettings.UsingASPURL
    End Sub

    Private Sub ckShowParameters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckShowParameters.CheckedChanged
        'Show or Hide the parameters
        If ckShowParameters.Checked Then
            ckShowParameters.Text = "Hide"
            txtASPParameters.PasswordChar = ""
        Else
            ckShowParameters.Text = "Show"
            txtASPParameters.PasswordChar = "*"
        End If
        Call ckShowParameters.Refresh()
        Call txtASPParameters.Refresh()
    End Sub

    Private Sub pbSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveSettings.Click
        'Save to settings 
        MySettings.EnableUsingASP = ckSendingUsingASP.Checked

        ' MySettings.EnableUsingASP is already updated when this returns, but nothing is sent to
        ' the remote service until a URL is entered.
        If ckSendingUsingASP.Checked AndAlso txtASPURL.Text.Length = 0 Then
            MsgBox("The ASP URL must have a value.")
            Return
        End If

        MySettings.UsingASPParameters = txtASPParameters.Text
        MySettings.UsingASPURL = txtASPURL.Text

        ' Save to the XML file

        ' We use a CATUtilities.clsWebService Object, to call the webservice defined in CATASAPIServicesURL. Send the information to be saved in variables. CATASAPIServicesURL must be defined before calling this Sub
        Dim myWebService As CATUtilities.clsWebService
        myWebService = New CATUtilities.clsWebService(MySettings.CATASAPIServicesURL)

        ' The service is sent the values just stored in MySettings, so the panel and the remote
        ' settings match after a successful save.
        myWebService.UsingASPParameters = MySettings.UsingASPParameters
        myWebService.UsingASPURL = MySettings.UsingASPURL
        myWebService.EnableUsingASP = MySettings.EnableUsingASP

        ' call the save settings  method of the remote webservice
        If Not myWebService.SaveSettings() Then
            Cursor = Cursors.Default
            MsgBox("Could not save to the Settings file. Reason: " & myWebService.ErrorMsg)
            Exit Sub
        End If

        MsgBox("Using ASP settings saved.")
    End Sub

    Private Sub pbTryOpenASP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTryOpenASP.Click
        'Open the ASP 
        If txtASPURL.Text.Length = 0 Then
            MsgBox("Please enter a valid  ASP URL.")
            Return
        End If

        ' string to post
        Dim PostString As String = txtASPURL.Text & "?type=test" & txtASPParameters.Text
        ' The test URL is the address, "?type=test", then the parameters unchanged, so the
        ' parameters must start with "&". For example, "page.asp" with "&a=1" gives
        ' "page.asp?type=test&a=1".
        Dim myLogEvent As clsLogEvent = New clsLogEvent
        myLogEvent.LoginName = AdminID
        myLogEvent.EventType = CatEventTypes.eAdministrator
        myLogEvent.UserID = AdminIDNum

        Try

            ' Create a request using a URL that can receive a post.

            Dim strRet As String
            Using myWebclient As System.Net.WebClient = New System.Net.WebClient()

                ' Open a stream for reading.
                Dim StreamToRead As System.IO.Stream = myWebclient.OpenRead(PostString)

                ' Only the first line of the page's response is read, logged and shown.
                Using SR As New System.IO.StreamReader(StreamToRead)
                    strRet = SR.ReadLine()
                End Using
            End Using
            myLogEvent.EventDescription = "Testing ASP result: " & strRet
            myLogEvent.AddEvent()
            MsgBox("Running: " & PostString & " Got the result: " & strRet)
        Catch ex As Exception
            ' A failure is logged with the same "Testing ASP result" prefix, so every test leaves
            ' one log event.
            Dim strRet As String = ex.Message
            myLogEvent.EventDescription = "Testing ASP result: " & strRet
            myLogEvent.AddEvent()
            MsgBox("Had a problem opening the URL. Reason: " & strRet)
        End Try
    End Sub

End Class
