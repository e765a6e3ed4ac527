Public Class frmSelectDeploymentEncMethod

    ''' <summary>
    ''' 0 is no encryption, 1 is one shared password. The designer checks rdbNoEncryption, which
    ''' raises its CheckedChanged and sets this to 0 before the form is shown.
    ''' </summary>
    Dim intSelectedOption As Int32 = 1

    ''' <summary>
    ''' -1 tells the caller that the deployment was cancelled.
    ''' </summary>
    Private Sub pbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCancel.Click

        ' Selected Encryption Method set to cancel selection:
        clsGlobals.SelectedEncryptionMethod = -1

        ' Selected Encryption Type set to nothing:
        clsGlobals.SelectedEncryptionString = ""

        ' Close the form:
        Me.Close()
    End Sub

    Private Sub pbContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbContinue.Click

        ' Set the shared encryption method with the local variable:
        clsGlobals.SelectedEncryptionMethod = intSelectedOption

        ' Encryption Key set to empty as default:
        clsGlobals.SelectedEncryptionString = ""

        ' Set the shared variable to no Message Text. This will force the use of the default Message text:
        clsGlobals.SelectedMessageTextPath = ""

        ' Only option 1 is checked. The key is stored trimmed and upper-cased, so " secret12 " and
        ' "SECRET12" give the same key.
        Select Case intSelectedOption
            Case 1
                ' Validate data entry:

                ' Make sure that a valid password is entered:
                If Me.txtEncryptionKey.Text.Trim.Length = 0 Then
                    MsgBox("Please enter an Encryption Key.")
                    Exit Sub
                End If

                ' Check the length of the password:
                If Me.txtEncryptionKey.Text.Trim.Length < 8 Then
                    MsgBox("The Password must be 8 or more characters." & _
                           "Please enter a valid Encryption Key.")
                    Exit Sub
                End If

                ' Check the verification text:

                If Me.txtVerificationText.Text.Trim.Length > 0 Then
                    ' Verification text is optional. When given, its trimmed length must be at
                    ' least 10 and it must contain no $.
                    If Me.txtVerificationText.Text.Trim.Length < 10 Then
                        MsgBox("The Verification Text must be 10 or more characters." & _
                               "Please enter a valid Verification Text.")
                        Exit Sub
                    End If

                    If Me.txtVerificationText.Text.IndexOf("$") >= 0 Then
                        MsgBox("The Verification Text can not contain the $ character." & _
                               "Please enter a valid Verification Text.")
                        Exit Sub
                    End If
                End If

                ' Set the password with which all the identities will be encrypted:
                clsGlobals.SelectedEncryptionString = Me.txtEncryptionKey.Text.Trim.ToUpper

                ' Set the selected verification text:
                clsGlobals.SelectedVerificationText = Me.txtVerificationText.Text.Trim

        End Select

        ' Stored as typed, without trimming. An empty path means the default message text is used.
        clsGlobals.SelectedMessageTextPath = Me.txtMessageFilePath.Text
        
        ' Close the form:
        Me.Close()

    End Sub

    Private Sub rdbNoEncryption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbNoEncryption.CheckedChanged
        If rdbNoEncryption.Checked Then intSelectedOption = 0
    End Sub

    ''' <summary>
    ''' Verification text can be typed only for the shared password option.
    ''' </summary>
    Private Sub rdbSameKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbSameKey.CheckedChanged
        If rdbSameKey.Checked Then
            intSelectedOption = 1

            ' Allow the manual entry of a verification text if needed:
            Me.txtVerificationText.ReadOnly = False

        Else
            ' No need for to allow the user enter a Verification Text. The text from the CAT Token will be used instead:
            Me.txtVerificationText.ReadOnly = True
        End If
    End Sub

    Private Sub pbClearField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClearField.Click
        ' Clear the filed content:
        Me.txtMessageFilePath.Text = ""
    End Sub

    ''' <summary>
    ''' FileName is cleared first, so an empty name after the dialog means it was cancelled and the
    ''' current path is kept.
    ''' </summary>
    Private Sub pbFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbFilePath.Click

        ' Show the OpenFileDialog. Select only Text Files:
        Me.OpenFileDialog1.Filter = "Text Files (*.txt)|*.txt"

        ' Clear the filename for the selection:
        Me.OpenFileDialog1.FileName = ""

        ' Show the dialog:
        Me.OpenFileDialog1.ShowDialog()

        ' If the user cancelled, exit:
        If Me.OpenFileDialog1.FileName.Length = 0 Then Exit Sub

        ' Add the selected path to the textbox:
        Me.txtMessageFilePath.Text = Me.OpenFileDialog1.FileName


    End Sub
End Class
