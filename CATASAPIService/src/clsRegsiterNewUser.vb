Imports CATUtilities

''' <summary>
''' Registers a new identity for an outside caller: adds it through clsUser.addUser with the asked password type and,
''' when SendCAT asks for it, sends the CAT download link through clsUsersAccountsManager.DeployAccount.
''' Replies are RC=0 on success, addUser's own RC/ERROR reply, or RC=99 for settings, service-password and deployment errors.
''' </summary>
Public Class clsRegsiterNewUser
    ''' <summary>
    ''' Filled from the failing step's ErrorMessage or ErrorMsg (addUser, the read-back or
    ''' DeployAccount) and never cleared; settings, service-password and validator failures only
    ''' show up in the returned reply string.
    ''' </summary>
    Private my_ErrorMsg As String = ""

    Public ReadOnly Property ErrorMsg() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' Checks run in a fixed order: settings load, settings message, service password, then
    ''' addUser. Only after the identity exists are the read-back, the secret-data lookup and the
    ''' deployment done, and each of those later failures is reported with the "User was added"
    ''' wording.
    ''' </summary>
    Public Function AddAccount(ByVal LoginName As String, ByVal FullName As String, ByVal Email As String, ByVal Cellular As String, ByVal EcryptPW As String, ByVal ServicePassword As String, ByVal SendCAT As Service.SendType, ByVal PasswordType As Service.PasswordTypes) As String

        Dim lclWebService As New clsWebService("")
        If Not lclWebService.LoadValues Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & lclWebService.ErrorMsg
        End If

        If lclWebService.ErrorMsg.Length <> 0 Then
            Return "RC=99&ERROR=" & lclWebService.ErrorMsg
        End If

        ' The comparison ignores case because both sides are upper-cased; only the caller's value
        ' is trimmed.
        If ServicePassword.Trim.ToUpper <> lclWebService.SyvaVexServicePassword.ToUpper Then
            Return "RC=99&ERROR=Wrong Service Password for Register New User Service"
        End If

        Dim lclUser As New clsUser
        ' The clsUser setters double each single quote, so a login of O'Neil is held as O''Neil,
        ' ready to sit inside the SQL text addUser builds.
        lclUser.LoginName = LoginName.Trim
        lclUser.FullName = FullName.Trim
        lclUser.Email = Email.Trim
        lclUser.CellularNo = Cellular.Trim
        lclUser.Enabled = True
        ' Sms sets only SMSEnabled and fixed sets only OnFixedPassword; any other PasswordTypes
        ' value leaves both False.
        lclUser.SMSEnabled = (PasswordType = Service.PasswordTypes.sms)
        lclUser.OnFixedPassword = (PasswordType = Service.PasswordTypes.fixed)

        ' Success is exactly "RC=0"; any other reply, such as RC 11 to 18, 25 or a validator code,
        ' is passed back unchanged.
        Dim Result As String = lclUser.addUser(lclWebService)
        If Result <> "RC=0" Then
            my_ErrorMsg = lclUser.ErrorMessage
            Return Result
        End If

        ' With Donotsend no read-back or deployment happens.
        If SendCAT = Service.SendType.Donotsend Then
            Return "RC=0"
        End If

        'The deployment needs the new identity's UserID and Secret Data:
        If Not lclUser.GetUserByLoginName(LoginName.Trim, lclWebService) Then
            ' The raw trimmed login is passed here because GetUserByLoginName does its own quote
            ' doubling.
            my_ErrorMsg = lclUser.ErrorMessage
            Return "RC=99&ERROR=User was added, but could not be read back. Reason: " & my_ErrorMsg
        End If

        ' Only UserID comes from the stored row; the other fields are the caller's trimmed
        ' arguments. IsEncrypted is True exactly when a non-blank EcryptPW was given.
        Dim lclAccount As New clsUserAccount
        lclAccount.UserID = lclUser.UserID
        lclAccount.LoginName = LoginName.Trim
        lclAccount.FullName = FullName.Trim
        lclAccount.Email = Email.Trim
        lclAccount.CellularNumber = Cellular.Trim
        lclAccount.EncryptPW = EcryptPW.Trim
        lclAccount.IsEncrypted = (EcryptPW.Trim.Length > 0)

        Try
            Dim lclValidator As New CATSERVERDLL2Lib.Validator
            lclValidator.DSN = lclWebService.WebServiceDSN
            ' Val of WebServiceDBType picks Access for 0, SQLServer for 1 and MySQL for 2; any
            ' other value leaves the validator's DBType unset.
            Select Case Val(lclWebService.WebServiceDBType)
                Case 0
                    lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.Access
                Case 1
                    lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.SQLServer
                Case 2
                    lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.MySQL
            End Select
            Dim User As CATSERVERDLL2Lib.User = Nothing
            ' GetUser fills User by reference. A non-zero rc is reported as that same code
            ' together with clsGlobals' text for it.
            Dim rc As Integer = lclValidator.GetUser(LoginName.Trim, User)
            If rc <> 0 Then
                Return "RC=" & rc & "&ERROR=User was added, but " & New clsGlobals().GetErrorString(rc)
            End If
            lclAccount.SD = User.SecretData
        Catch ex As Exception
            Return "RC=99&ERROR=User was added, but " & ex.Message
        End Try

        Dim lclManager As New clsUsersAccountsManager
        ' SendCAT is cast by numeric value, so Service.SendType and
        ' clsUsersAccountsManager.SendType have to keep matching values.
        If Not lclManager.DeployAccount(lclAccount, CType(SendCAT, clsUsersAccountsManager.SendType), lclWebService) Then
            my_ErrorMsg = lclManager.ErrorMsg
            Return "RC=99&ERROR=User was added, but the CAT was not sent. Reason: " & my_ErrorMsg
        End If

        Return "RC=0"

    End Function

End Class
