''' <summary>
''' Loads the deployment settings from clsGlobals.MySettings into the form's controls and lets the
''' user pick text files for the email body. On save it checks the input and pushes the values to
''' the web service through CATUtilities.clsWebService. Only after that call succeeds does it copy
''' them back into clsGlobals.MySettings. The default jad name is read from the web service object
''' rather than from MySettings, so both load and save build a clsWebService from the same
''' CATASAPIServicesURL.
''' </summary>
Public Class myConfigureCATDeployment
    Private Sub myConfigureCATDeployment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ckEnableCATDeployment.Checked = clsGlobals.MySettings.EnableCATDeploymentServices
        ckDefaultDeploymentEmailTextIsHTML.Checked = clsGlobals.MySettings.DefaultDeploymentEmailTextIsHTML
        txtDefaultDeploymentEmailFileLocation.Text = clsGlobals.MySettings.DefaultDeploymentEmailFileLocation
        txtDefaultDeploymentLocation.Text = clsGlobals.MySettings.DefaultDeploymentEmailFileLocation
        txtDefaultDeploymentSMSMessage.Text = clsGlobals.MySettings.DefaultDeploymentSMSMessage
        txtDefaultDeploymentEmailSubject.Text = clsGlobals.MySettings.DefaultDeploymentEmailSubject
        ' An empty stored subject falls back to a fixed default, and that default is written out
        ' on the next save because the text box is what gets saved.
        If txtDefaultDeploymentEmailSubject.Text.Length = 0 Then
            txtDefaultDeploymentEmailSubject.Text = "Your CAT Token"
        End If

        ' The body preview is read only when a file path is stored; the check uses the settings
        ' value, while the read uses the text box just filled from it.
        If clsGlobals.MySettings.DefaultDeploymentEmailFileLocation.Length > 0 Then
            txtDefaultDeploymentBody.Text = clsGlobals.ReadTextFile(txtDefaultDeploymentEmailFileLocation.Text)
        End If

        txtDownloadCATURL.Text = clsGlobals.MySettings.DownloadCATURL
        txtSiteName.Text = clsGlobals.MySettings.DeployedCATSiteName
        ' Without a stored site name, the company name with its spaces removed is offered instead,
        ' so "Acme Corp" becomes "AcmeCorp".
        If txtSiteName.Text.Length = 0 Then
            txtSiteName.Text = clsGlobals.MySettings.CompanyName.Replace(" ", "")
        End If

        txtDeployedTokenIsValidFor.Text = clsGlobals.MySettings.DeployedTokenIsValidFor

        Dim mycws As New CATUtilities.clsWebService(clsGlobals.MySettings.CATASAPIServicesURL)
        txtDefaultJadName.Text = mycws.DefaultJadName

    End Sub

    Private Sub pbLocateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLocateFile.Click
        OpenFileDialog1.Filter = "txt files (*.txt)|*.txt"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        ' FileName was cleared before the dialog opened, so a cancelled dialog leaves it empty and
        ' the fields keep their previous values.
        If OpenFileDialog1.FileName.Length = 0 Then
            Exit Sub
        End If
        ' This handler also loads the chosen file into the body box, whereas pbLocateFile1 only
        ' records the path.
        txtDefaultDeploymentLocation.Text = OpenFileDialog1.FileName
        txtDefaultDeploymentBody.Text = clsGlobals.ReadTextFile(txtDefaultDeploymentLocation.Text)
    End Sub

    Private Sub pbLocateFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLocateFile1.Click
        OpenFileDialog1.Filter = "txt files (*.txt)|*.txt"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        ' As above, a cancelled dialog leaves FileName empty and the stored path unchanged.
        If OpenFileDialog1.FileName.Length = 0 Then
            Exit Sub
        End If
        txtDefaultDeploymentEmailFileLocation.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub pbSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveSettings.Click

        ' IsNumeric accepts any numeric text, so "0" (meaning always, per the message) and
        ' decimals pass; the text is stored exactly as entered.
        If Not IsNumeric(txtDeployedTokenIsValidFor.Text) Then
            MsgBox("Please enter a valid hours number (0 = always) in DeployedTokenIsValidFor field.")
            Exit Sub
        End If

        ' Site name and jad name are required only when deployment is enabled, so a disabled setup
        ' can be saved with them blank.
        If ckEnableCATDeployment.Checked Then
            If (txtSiteName.Text.Length = 0) Then
                MsgBox("Please enter a Site Name. It is required for sending CAT URL.")
                Exit Sub
            End If
            If (txtDefaultJadName.Text.Length = 0) Then
                MsgBox("Please enter a Default Jad Name. It is required for sending CAT URL.")
                Exit Sub
            End If
        End If

        Cursor = Cursors.WaitCursor
        Dim mycws As New CATUtilities.clsWebService(clsGlobals.MySettings.CATASAPIServicesURL)
        mycws.WebServiceName = txtSiteName.Text.Trim
        mycws.DefaultJadName = txtDefaultJadName.Text.Trim
        mycws.DownloadCATURL = txtDownloadCATURL.Text.Trim
        mycws.DeployedTokenIsValidFor = txtDeployedTokenIsValidFor.Text
        mycws.EnableCATDeployment = ckEnableCATDeployment.Checked

        mycws.DefaultDeploymentEmailFileLocation = txtDefaultDeploymentEmailFileLocation.Text
        mycws.DefaultDeploymentEmailSubject = txtDefaultDeploymentEmailSubject.Text
        mycws.DefaultDeploymentSMSMessage = txtDefaultDeploymentSMSMessage.Text
        mycws.EmailTextIsHTML = ckDefaultDeploymentEmailTextIsHTML.Checked

        ' The web service save runs first, so MySettings is left untouched if it fails; the cursor
        ' is restored before the message box shows.
        If Not mycws.SaveSettings() Then
            Cursor = Cursors.Default
            MsgBox("Could not save to the Settings file. Reason: " & mycws.ErrorMsg)
            Exit Sub
        End If

        ' Mirrors the saved values into the shared settings; the jad name is not kept here,
        ' because load reads it back from the web service.
        clsGlobals.MySettings.DeployedCATSiteName = txtSiteName.Text.Trim
        clsGlobals.MySettings.EnableCATDeploymentServices = ckEnableCATDeployment.Checked
        clsGlobals.MySettings.DownloadCATURL = txtDownloadCATURL.Text.Trim
        clsGlobals.MySettings.DeployedTokenIsValidFor = txtDeployedTokenIsValidFor.Text
        clsGlobals.MySettings.DefaultDeploymentEmailTextIsHTML = ckDefaultDeploymentEmailTextIsHTML.Checked
        clsGlobals.MySettings.DefaultDeploymentEmailFileLocation = txtDefaultDeploymentEmailFileLocation.Text
        clsGlobals.MySettings.DefaultDeploymentSMSMessage = txtDefaultDeploymentSMSMessage.Text
        clsGlobals.MySettings.DefaultDeploymentEmailSubject = txtDefaultDeploymentEmailSubject.Text

        Cursor = Cursors.Default
        MsgBox("Send OTP Settings successfuly saved.")

    End Sub
End Class
