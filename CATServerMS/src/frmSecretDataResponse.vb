''' <summary>
''' Produces a Secret Data response for one user identity from a challenge the administrator types
''' in. The constructor keeps the user ID and login name, and the generate button uses them later.
''' Generating checks the challenge and records an administrator event. It then either regenerates
''' or loads the user's Secret Data, and shows that data encrypted with the challenge as a single
''' key.
''' </summary>
Public Class frmSecretDataResponse
    ''' <summary>
    ''' Kept as text but passed through CLng when logging, so it must be numeric.
    ''' </summary>
    Private myUserID As String
    Private myLoginName As String

    Private Sub pbExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbExit.Click
        Me.Close()
    End Sub
    Public Sub New(ByVal thisUserID As String, ByVal thisLoginName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myUserID = thisUserID
        myLoginName = thisLoginName
    End Sub

    Private Sub pbGenerateSDResponse_Click(sender As Object, e As EventArgs) Handles pbGenerateSDResponse.Click
        Dim myUser As clsUser
        Dim myCrypt As clsSDEncryption
        Dim myStr As String
        Dim myLog As clsLogEvent
        Dim myRes As Boolean

        ' Length is tested after trimming, so "abc1234 " counts as 7 characters and is rejected.
        If txtSDChallenge.Text.Trim.Length < 8 Then
            MsgBox("Please enter a valid Challenge value from your CAT. The Challenge has to be at least 8 characters.")
            Exit Sub
        End If
        If MySettings.ResetSDWhenViewed Then
            If MsgBox("Notice - each time request Secret Data response, for security reasons a NEW Secret Data is generated." & vbCrLf & vbCrLf & _
                      "Press OK to generate the response.", MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation) = MsgBoxResult.Cancel Then Exit Sub
        End If

        ' Cleared first, so a failed regeneration leaves no earlier response on screen.
        txtSDResponse.Text = ""

        myLog = New clsLogEvent
        myLog.UserID = CLng(myUserID)
        myLog.LoginName = myLoginName
        myLog.AdminUserID = AdminIDNum
        myLog.EventType = CatEventTypes.eAdministrator
        myLog.EventDescription = "Adminstrator requested Secret Data response of Identity"
        ' The event is recorded before the Secret Data is touched, so a failed randomize still
        ' leaves a log entry.
        myRes = myLog.AddEvent()

        myUser = New clsUser
        myUser.LoginName = myLoginName.Trim
        ' When the setting is on, Randomize replaces the stored Secret Data; otherwise GetSD loads
        ' the existing value unchanged.
        If MySettings.ResetSDWhenViewed Then
            If Not myUser.Randomize Then
                MsgBox(myUser.ErrorMessage, MsgBoxStyle.Exclamation, "User Randomize Error")
                AddToLog("User Random: " & CStr(myUserID) & " Error: " & myUser.ErrorMessage, "DEBUG")
                Exit Sub
            End If
            AddToLog("User Random: " & CStr(myUserID) & " successful.", "DEBUG")
        Else
            myUser.GetSD()
        End If

        myCrypt = New clsSDEncryption
        myCrypt.SameEncryptionKey = txtSDChallenge.Text.Trim
        myCrypt.EncryptionMethod = clsSDEncryption.EncryptMethod.SingleKey
        myCrypt.LoginName = myLoginName

        myStr = myCrypt.GetEncryptedSD(myUser.SecretData)
        txtSDResponse.Text = HexString2Number(myStr)
    End Sub
End Class
