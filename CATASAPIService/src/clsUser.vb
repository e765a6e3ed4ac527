Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.DirectoryServices
Imports System.Net.Mail
Imports CATUtilities

Imports CATSERVERDLL2Lib

''' <summary>
''' Holds one Users row in memory. GetUserByKey and GetUserByLoginName fill the fields from the
''' first matching row, while the write methods build SQL text from the fields or their arguments
''' and run it through clsGlobals.ExecSQL. Public writers reply "RC=0" or "RC=n&amp;ERROR=text",
''' whereas the Friend DeleteUser, DisableUser and EnableUser reply "" on success.
''' </summary>
Public Class clsUser
    ''' <summary>
    ''' Reset only by addUser, DeleteUser, DisableUser and EnableUser; the other methods only assign
    ''' it on failure, so after a successful call it can still hold an earlier message.
    ''' </summary>
    Private my_Error As String = ""
    Private my_SQLError As String = ""
    Private my_SiteID As Int64 = -1
    ''' <summary>
    ''' Stays -1 until a loader reads the UserID column; addUser does not set it, so a caller that
    ''' needs the new ID reads the row back.
    ''' </summary>
    Private my_UserID As Int64 = -1
    Private my_LoginName As String = ""
    Private my_FullName As String = ""
    Private my_SMSEnabled As Boolean = False
    Private my_Enabled As Boolean = False
    Private my_CellularNo As String = ""
    Private my_CellularType As String = ""
    Private my_OrgUnit As String = ""
    Private my_Comment As String = ""
    Private my_Email As String = ""
    Private my_ExpirationDate As Date
    ''' <summary>
    ''' Defaults to the moment the object is built; addUser writes its own Now() to CreationDate
    ''' rather than this field, and only the loaders change it.
    ''' </summary>
    Private my_CreationDate As Date = Now
    Private my_SecretData As String = ""
    Private my_OTP As String = ""
    Private my_Password As String = ""
    Private my_Random As String = ""
    Private my_Creator As Int64 = -1
    Private my_Administrator As Boolean = False
    ''' <summary>
    ''' Starts at construction time and is what addUser writes to ADUpdateDate; a loader replaces it
    ''' only when the column holds a date.
    ''' </summary>
    Private my_ADUpdateDate As Date = Now
    Private my_ADUpdUID As Int64 = 0
    Private my_ADGroup As String = ""
    Private my_OnFixedPassword As Boolean = False
    Private my_IsSendOTPEnabled As Boolean = False
    ''' <summary>
    ''' No property sets this field, so addUser writes 2 unless a loader ran earlier on the same
    ''' object; the loaders store 0 when the column is not numeric.
    ''' </summary>
    Private my_UserAuthLevel As Integer = 2
    Private my_LastSMSSentDate As Date = Now
    Private my_DeployedKey As String = ""
    Private my_DeployedDate As Date
    Private my_DeployedDownDate As Date
    Private my_DeployedJad As String = ""
    Private my_DeployedEncrypted As Boolean = False
    Private my_DeployedPW As String = ""
    Private my_DeployedVT As String = ""
    ''' <summary>
    ''' Only the loaders set this; UpdateUserDeployedFields writes the DeployedVT column from its
    ''' argument and leaves the field alone.
    ''' </summary>
    Public ReadOnly Property DeployedVT() As String
        Get
            Return my_DeployedVT
        End Get
    End Property
    Public Property DeployedDate() As Date
        Get
            Return my_DeployedDate
        End Get
        Set(ByVal value As Date)
            my_DeployedDate = value
        End Set
    End Property
    Public Property DeployedDownDate() As Date
        Get
            Return my_DeployedDownDate
        End Get
        Set(ByVal value As Date)
            my_DeployedDownDate = value
        End Set
    End Property
    Public Property DeployedJad() As String
        Get
            Return my_DeployedJad
        End Get
        Set(ByVal value As String)
            my_DeployedJad = value
        End Set
    End Property
    Public Property DeployedEncrypted() As Boolean
        Get
            Return my_DeployedEncrypted
        End Get
        Set(ByVal value As Boolean)
            my_DeployedEncrypted = value
        End Set
    End Property
    Public Property DeployedPW() As String
        Get
            Return my_DeployedPW
        End Get
        Set(ByVal value As String)
            my_DeployedPW = value
        End Set
    End Property
    Public Property ADGroup() As String
        Get
            Return my_ADGroup
        End Get
        Set(ByVal value As String)
            ' Setters that go through ClearValue store the quote-doubled form, so the getter
            ' returns O''Neil after O'Neil was set. The loaders assign the fields directly and
            ' keep the text as it is stored.
            my_ADGroup = ClearValue(value & "")
        End Set
    End Property
    Public Property ADUpdUID() As Int64
        Get
            Return my_ADUpdUID
        End Get
        Set(ByVal value As Int64)
            my_ADUpdUID = value
        End Set
    End Property
    Public Property ADUpdateDate() As Date
        Get
            Return my_ADUpdateDate
        End Get
        Set(ByVal value As Date)
            my_ADUpdateDate = value
        End Set
    End Property
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_Error
        End Get
    End Property
    Public ReadOnly Property SQLErrorMessage() As String
        Get
            Return my_SQLError
        End Get
    End Property
    Public Property SiteID() As Int64
        Get
            Return my_SiteID
        End Get
        Set(ByVal value As Int64)
            my_SiteID = value
        End Set
    End Property
    Public Property UserID() As Int64
        Get
            Return my_UserID
        End Get
        Set(ByVal value As Int64)
            my_UserID = value
        End Set
    End Property
    Public Property LoginName() As String
        Get
            Return my_LoginName
        End Get
        Set(ByVal value As String)
            my_LoginName = ClearValue(value & "")
        End Set
    End Property
    Public Property FullName() As String
        Get
            Return my_FullName
        End Get
        Set(ByVal value As String)
            my_FullName = ClearValue(value & "")
        End Set
    End Property
    Public Property SMSEnabled() As Boolean
        Get
            Return my_SMSEnabled
        End Get
        Set(ByVal value As Boolean)
            my_SMSEnabled = value
        End Set
    End Property
    Public Property OnFixedPassword() As Boolean
        Get
            Return my_OnFixedPassword
        End Get
        Set(ByVal value As Boolean)
            my_OnFixedPassword = value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return my_Enabled
        End Get
        Set(ByVal value As Boolean)
            my_Enabled = value
        End Set
    End Property
    Public Property Administrator() As Boolean
        Get
            Return my_Administrator
        End Get
        Set(ByVal value As Boolean)
            my_Administrator = value
        End Set
    End Property
    Public Property CellularNo() As String
        Get
            Return my_CellularNo
        End Get
        Set(ByVal value As String)
            my_CellularNo = ClearValue(value & "")
        End Set
    End Property
    Public Property CellularType() As String
        Get
            Return my_CellularType
        End Get
        Set(ByVal value As String)
            my_CellularType = ClearValue(value & "")
        End Set
    End Property
    Public Property OrgUnit() As String
        Get
            Return my_OrgUnit
        End Get
        Set(ByVal value As String)
            my_OrgUnit = ClearValue(value & "")
        End Set
    End Property
    Public Property Comment() As String
        Get
            Return my_Comment
        End Get
        Set(ByVal value As String)
            my_Comment = ClearValue(value & "")
        End Set
    End Property
    Public Property Email() As String
        Get
            Return my_Email
        End Get
        Set(ByVal value As String)
            my_Email = ClearValue(value & "")
        End Set
    End Property
    Public Property ExpirationDate() As Date
        Get
            Return my_ExpirationDate
        End Get
        Set(ByVal value As Date)
            my_ExpirationDate = value
        End Set
    End Property
    Public ReadOnly Property CreationDate() As Date
        Get
            Return my_CreationDate
        End Get
    End Property
    Public Property Random() As String
        Get
            Return my_Random
        End Get
        Set(ByVal value As String)
            ' Random and Password skip ClearValue; the & "" only turns Nothing into "".
            my_Random = value & ""
        End Set
    End Property
    Public Property Password() As String
        Get
            Return my_Password
        End Get
        Set(ByVal value As String)
            my_Password = value & ""
        End Set
    End Property
    Public ReadOnly Property eSecretData() As String
        Get
            Return my_SecretData
        End Get
    End Property
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal: O'Neil becomes
    ''' O''Neil. A second pass gives O''''Neil, so a value that already went through a setter should
    ''' not be passed through it again.
    ''' </summary>
    Private Function ClearValue(ByVal Val As String) As String
        ClearValue = Replace(Val, "'", "''") & ""
    End Function

    ''' <summary>
    ''' Name checks give RC 11 to 14 before any database work. Then come the CAT key (RC 25), the
    ''' admin session (validator code or 15), CreateUser (16 or 17), and finally an UPDATE that sets
    ''' the columns CreateUser does not take (18 on failure). After CreateUser succeeds the row
    ''' exists, so an RC=18 leaves an identity holding only the CreateUser values.
    ''' </summary>
    Public Function addUser(ByVal lclWebService As clsWebService) As String
        my_Error = ""
        my_SQLError = ""
        Dim lclGlobals As New clsGlobals
        Dim sXML As String = 0
        If Not lclGlobals.ValidName(my_LoginName) Then
            my_Error = "User add: " & my_LoginName & " invalid Login Name."
            sXML = "RC=" & 11 & "&ERROR=" & my_Error
            Return sXML
        End If
        ' The length is measured on the quote-doubled value, so a 50-character name holding one
        ' quote counts as 51 and gets RC=12.
        If my_LoginName.Length > 50 Then
            my_Error = "User add: " & my_LoginName & " Login Name too long (more then 50 characters)."
            sXML = "RC=" & 12 & "&ERROR=" & my_Error
            Return sXML
        End If
        If Not lclGlobals.ValidName(my_FullName) Then
            my_Error = "User add: " & my_FullName & " invalid Full Name."
            sXML = "RC=" & 13 & "&ERROR=" & my_Error
            Return sXML
        End If
        If my_FullName.Length > 50 Then
            my_Error = "User add: " & my_FullName & " Full Name  too long (more then 50 characters)."
            sXML = "RC=" & 14 & "&ERROR=" & my_Error
            Return sXML
        End If
        ' Never changed from True, so the CreationDate, ExpirationDate and Random columns are
        ' written every time.
        Dim newUser As Boolean = True

        '*******************************
        '*Validate AdminID and Password
        '*******************************
        Dim rtn As Integer = 0
        Dim valObj As New CATSERVERDLL2Lib.Validator()
        valObj.DSN = lclWebService.WebServiceDSN
        ' Val of WebServiceDBType: 0, 1 and 2 each pick the enum value set below, and any other
        ' number leaves DBType unset.
        Dim intParam As Double = Val(lclWebService.WebServiceDBType)
        If intParam = 0 Then
            valObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.Access
        End If
        If intParam = 1 Then
            valObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.SQLServer
        End If
        If intParam = 2 Then
            valObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.Oracle
        End If
        '****************
        'Valid Cat Key
        '****************
        Dim lclKey As New clsCATKey
        lclKey.CATKey = lclWebService.CATKey
        ' The key is checked before any validator call, and RegKey is only set once it passes.
        Dim Valid As Boolean = lclKey.Validate
        If Valid Then
            valObj.RegKey = lclKey.CATKey
        Else
            rtn = 25
            sXML = "RC=" & rtn & "&ERROR=" & lclGlobals.GetErrorString(rtn)
            Return sXML
        End If
        Dim rcSession As AdminSession = Nothing
        Dim rcUser As User = Nothing
        Try
            ' Any non-zero code counts as True in these If tests. GetUser fills rcUser, whose
            ' current OTP is then passed to OpenAdminSession together with the admin ID and
            ' password from the settings.
            rtn = valObj.GetUser(lclWebService.AdminID, rcUser)
            If rtn Then
                sXML = "RC=" & rtn & "&ERROR=" & lclGlobals.GetErrorString(rtn)
                Return sXML
            End If
            rtn = valObj.OpenAdminSession(lclWebService.AdminID, lclWebService.AdminPW, rcUser.OTP, rcSession)
            If rtn Then
                sXML = "RC=" & rtn & "&ERROR=" & lclGlobals.GetErrorString(rtn)
                Return sXML
            End If
        Catch ex As Exception
            ' Any exception from those two calls becomes RC=15 with a fixed message, and the
            ' exception text is dropped.
            my_Error = "Error creating Admin Session"
            sXML = "RC=" & 15 & "&ERROR=" & my_Error
            Return sXML
        End Try
        Try
            ' Every new identity is created with the fixed password "NoPassword". A non-zero
            ' validator code is reported as RC=16 carrying that code's text, not as the code
            ' itself.
            rtn = valObj.CreateUser(rcSession, my_LoginName, my_FullName, my_Email, "NoPassword", my_Administrator, my_Comment)
            If rtn Then
                my_Error = lclGlobals.GetErrorString(rtn)
                sXML = "RC=" & 16 & "&ERROR=" & my_Error
                Return sXML
            End If
        Catch ex As Exception
            my_Error = "Had an error defining the user: " & ex.Message
            sXML = "RC=" & 17 & "&ERROR=" & my_Error
            Return sXML
        End Try
        Dim sSQL As String = ""
        ' A new 15-character value from CreateRandomString is kept in the field and written to the
        ' Random column.
        my_Random = lclGlobals.CreateRandomString(15)
        ' The SQL dialect follows Val(DBType), which is a different setting from the
        ' WebServiceDBType used for the validator. Cases 0 and 2 write Booleans as VB's True/False
        ' text, while case 1 turns them into bits with ConvBit. Any other DBType leaves sSQL
        ' empty, and that empty text is still passed to ExecSQL.
        Select Case Val(lclWebService.DBType)
            Case 0
                sSQL = "UPDATE Users SET " & _
                " Users.FullName = '" & my_FullName & "', " & _
                " Users.SMSEnabled = " & my_SMSEnabled & ", " & _
                " Users.Enabled = " & my_Enabled & ", " & _
                " Users.SMSNumber = '" & my_CellularNo & "', " & _
                " Users.CellularType = '" & my_CellularType & "', " & _
                " Users.OrgUnit = '" & my_OrgUnit & "', " & _
                " Users.ADGroup = '" & my_ADGroup & "', " & _
                " Users.ADUpdateDate = '" & lclGlobals.GetDateStrValue(my_ADUpdateDate, Val(lclWebService.DBType)) & "', " & _
                " Users.OnFixedPassword = " & my_OnFixedPassword & ", " & _
                " Users.UserAuthLevel = " & my_UserAuthLevel & ", " & _
                " Users.ADUpdUID = " & my_ADUpdUID
                If newUser Then
                    sSQL = sSQL & ", Users.CreationDate = '" & lclGlobals.GetDateStrValue(Now(), Val(lclWebService.DBType)) & "' "
                    ' DateAdd "yyyy", 1 puts the expiry one calendar year after now: an identity
                    ' added on 10 March expires on 10 March of the next year.
                    sSQL = sSQL & ", Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(DateAdd("yyyy", 1, Now()), Val(lclWebService.DBType)) & "' "
                    sSQL = sSQL & ", Users.Random = '" & my_Random & "'"
                End If
                sSQL = sSQL & " WHERE LoginName = '" & my_LoginName & "'"
            Case 1
                sSQL = "UPDATE Users SET " & _
                " Users.FullName = '" & my_FullName & "', " & _
                " Users.SMSEnabled = " & lclGlobals.ConvBit(my_SMSEnabled) & ", " & _
                " Users.Enabled = " & lclGlobals.ConvBit(my_Enabled) & ", " & _
                " Users.SMSNumber = '" & my_CellularNo & "', " & _
                " Users.CellularType = '" & Trim(CellularType) & "', " & _
                " Users.OrgUnit = '" & my_OrgUnit & "', " & _
                " Users.ADGroup = '" & my_ADGroup & "', " & _
                " Users.ADUpdateDate = '" & lclGlobals.GetDateStrValue(my_ADUpdateDate, Val(lclWebService.DBType)) & "', " & _
                " Users.OnFixedPassword = " & lclGlobals.ConvBit(my_OnFixedPassword) & ", " & _
                " Users.UserAuthLevel = " & my_UserAuthLevel & ", " & _
                " Users.ADUpdUID = " & my_ADUpdUID
                If newUser Then
                    sSQL = sSQL & ", Users.CreationDate = '" & lclGlobals.GetDateStrValue(Now(), Val(lclWebService.DBType)) & "' "
                    sSQL = sSQL & ", Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(DateAdd("yyyy", 1, Now()), Val(lclWebService.DBType)) & "' "
                    sSQL = sSQL & ", Users.Random = '" & my_Random & "'"
                End If
                sSQL = sSQL & " WHERE LoginName = '" & my_LoginName & "'"
            Case 2
                sSQL = "UPDATE Users SET " & _
                " Users.FullName = '" & my_FullName & "', " & _
                " Users.SMSEnabled = " & my_SMSEnabled & ", " & _
                " Users.Enabled = " & my_Enabled & ", " & _
                " Users.SMSNumber = '" & my_CellularNo & "', " & _
                " Users.CellularType = '" & my_CellularType & "', " & _
                " Users.OrgUnit = '" & my_OrgUnit & "', " & _
                " Users.ADGroup = '" & my_ADGroup & "', " & _
                " Users.ADUpdateDate = '" & lclGlobals.GetDateStrValue(my_ADUpdateDate, Val(lclWebService.DBType)) & "', " & _
                " Users.OnFixedPassword = " & my_OnFixedPassword & ", " & _
                " Users.UserAuthLevel = " & my_UserAuthLevel & ", " & _
                " Users.ADUpdUID = " & my_ADUpdUID
                If newUser Then
                    sSQL = sSQL & ", Users.CreationDate = '" & lclGlobals.GetDateStrValue(Now(), Val(lclWebService.DBType)) & "' "
                    sSQL = sSQL & ", Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(DateAdd("yyyy", 1, Now()), Val(lclWebService.DBType)) & "' "
                    sSQL = sSQL & ", Users.Random = '" & my_Random & "' "
                End If
                sSQL = sSQL & " WHERE LoginName = '" & my_LoginName & "'"
        End Select
        ' ExecSQL reports failure as text; an empty string means the statement ran.
        Dim sError As String = lclGlobals.ExecSQL(sSQL, lclWebService)
        If sError.Length > 0 Then
            my_Error = sError
            sXML = "RC=" & 18 & "&ERROR=" & sError
        Else
            sXML = "RC=0"
        End If
        Return sXML
    End Function
    ''' <summary>
    ''' Matches on my_LoginName, so LoginName has to be set or loaded first; the in-memory last-SMS
    ''' date is not updated.
    ''' </summary>
    Public Function UpdateLastSMSSentDate(ByVal lclWebService As clsWebService) As String
        Dim sSQL As String = ""
        Dim lclGlobals As New clsGlobals
        sSQL = "UPDATE Users SET Users.LastSMSSentDate = '" & lclGlobals.GetDateStrValue(Now, Val(lclWebService.DBType)) & "' " & _
        "WHERE LoginName = '" & my_LoginName & "'"
        Dim sError As String = lclGlobals.ExecSQL(sSQL, lclWebService)
        Dim sXML As String
        If sError.Length > 0 Then
            my_Error = sError
            sXML = "RC=" & 18 & "&ERROR=" & sError
        Else
            sXML = "RC=0"
        End If
        Return sXML
    End Function

    Public Function GenerateNewRandom(ByVal lclWebService As clsWebService) As String
        Dim lclGlobals As New clsGlobals
        Dim sSQL As String = ""
        ' The new value is stored in my_Random before the UPDATE runs, so Random returns it even
        ' when the write fails.
        my_Random = lclGlobals.CreateRandomString(15)
        sSQL = "UPDATE Users SET Users.Random = '" & my_Random & "' " & _
        " WHERE LoginName = '" & my_LoginName & "'"
        Dim sError As String = lclGlobals.ExecSQL(sSQL, lclWebService)
        Dim sXML As String
        If sError.Length > 0 Then
            my_Error = sError
            sXML = "RC=" & 18 & "&ERROR=" & sError
        Else
            sXML = "RC=0"
        End If
        Return sXML
    End Function
    ''' <summary>
    ''' Loads by DeployedKey, quote-doubling the argument itself. Only the first row is read if
    ''' several share the key; no row gives False with a not-found message.
    ''' </summary>
    Public Function GetUserByKey(ByVal strDeployedKey As String, ByVal lclWebService As clsWebService) As Boolean

        Dim lclGlobals As New clsGlobals
        Dim rows As Data.DataTable = Nothing
        Dim sXML As String = ""
        Dim sSQL As String = "SELECT * FROM Users WHERE DeployedKey ='" & ClearValue(strDeployedKey) & "'"
        rows = lclGlobals.GetTableAsDataset(sSQL, lclWebService).Tables(0)
        ' The row count is tested first, so a table named Errors is only recognised when it holds
        ' at least one row.
        If (rows.Rows.Count = 0) Or (rows.Columns.Count = 0) Then
            my_Error = "Deployed Key was not found."
            Return False
        End If
        ' GetTableAsDataset reports failure as a table named Errors whose first row carries the
        ' message.
        If rows.TableName = "Errors" Then
            my_Error = "Error reading Users table: " & rows.Rows(0)("ErrorMesssage") & ""
            Return False
        End If
        Try
            my_LoginName = rows.Rows(0)("LoginName") & ""
            my_FullName = rows.Rows(0)("FullName") & ""
            ' The column is turned into text and then converted to Boolean, so True/False text and
            ' numeric text such as 1 or 0 both load. A DBNull becomes "", which cannot convert, so
            ' the catch returns False.
            my_SMSEnabled = rows.Rows(0)("SMSEnabled") & ""
            ' Enabled, OnFixedPassword, ADUpdUID, CreationDate, ExpirationDate, UserID,
            ' Administrator and DeployedEncrypted are assigned with no null guard. A DBNull in any
            ' of them throws, the method returns False with the exception text, and every field
            ' assigned before it stays overwritten.
            my_Enabled = rows.Rows(0)("Enabled")
            my_CellularNo = rows.Rows(0)("SMSNumber") & ""
            my_CellularType = rows.Rows(0)("CellularType") & ""
            my_OrgUnit = rows.Rows(0)("OrgUnit") & ""
            my_ADGroup = rows.Rows(0)("ADGroup") & ""
            my_OnFixedPassword = rows.Rows(0)("OnFixedPassword")
            my_ADUpdUID = rows.Rows(0)("ADUpdUID")
            my_CreationDate = rows.Rows(0)("CreationDate")
            my_ExpirationDate = rows.Rows(0)("ExpirationDate")
            my_Random = rows.Rows(0)("Random") & ""
            my_OrgUnit = rows.Rows(0)("OrgUnit") & ""
            my_Comment = rows.Rows(0)("Comment") & ""
            my_Email = rows.Rows(0)("Email") & ""
            my_UserID = rows.Rows(0)("UserID")
            my_Administrator = rows.Rows(0)("Administrator")

            ' A non-numeric or null level loads as 0, not the default 2.
            If IsNumeric(rows.Rows(0)("UserAuthLevel")) Then
                my_UserAuthLevel = rows.Rows(0)("UserAuthLevel")
            Else
                my_UserAuthLevel = 0
            End If

            ' The IsDate-guarded columns keep the field's previous value when they are null; on a
            ' fresh object that is the construction time here and for LastSMSSentDate.
            If IsDate(rows.Rows(0)("ADUpdateDate")) Then
                my_ADUpdateDate = rows.Rows(0)("ADUpdateDate")
            End If
            If IsDate(rows.Rows(0)("LastSMSSentDate")) Then
                my_LastSMSSentDate = rows.Rows(0)("LastSMSSentDate")
            End If

            my_DeployedKey = rows.Rows(0)("DeployedKey") & ""

            If IsDate(rows.Rows(0)("DeployedDate")) Then
                ' On a fresh object a non-date column leaves DeployedDate, and DeployedDownDate
                ' below, at Date's default of 1 January 0001.
                my_DeployedDate = rows.Rows(0)("DeployedDate")
            End If

            If IsDate(rows.Rows(0)("DeployedDownDate")) Then
                my_DeployedDownDate = rows.Rows(0)("DeployedDownDate")
            End If

            my_DeployedJad = rows.Rows(0)("DeployedJad") & ""
            my_DeployedEncrypted = rows.Rows(0)("DeployedEncrypted")
            my_DeployedPW = rows.Rows(0)("DeployedPW") & ""
            my_DeployedVT = rows.Rows(0)("DeployedVT") & ""

        Catch ex As Exception
            my_Error = ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sets DeployedDownDate to now for the given login, doubling its quotes here; the in-memory
    ''' DeployedDownDate is not changed.
    ''' </summary>
    Public Function UpdateUserCATDownloadedFields(ByVal strLoginName As String, ByVal lclWebService As clsWebService) As String
        Dim lclGlobals As New clsGlobals
        Dim sSQL As String = ""
        sSQL = "UPDATE Users SET " & _
        " Users.DeployedDownDate = '" & lclGlobals.GetDateStrValue(Now(), Val(lclWebService.DBType)) & "' " & _
        " WHERE LoginName = '" & ClearValue(strLoginName) & "'"
        Dim sError As String = lclGlobals.ExecSQL(sSQL, lclWebService)
        Dim sXML As String
        If sError.Length > 0 Then
            my_Error = sError
            sXML = "RC=" & 18 & "&ERROR=" & sError
        Else
            sXML = "RC=0"
        End If
        Return sXML
    End Function
    ''' <summary>
    ''' Writes every deployed column in one UPDATE. DeployedDate becomes now and DeployedDownDate is
    ''' reset to the fixed date in dtNullDate until UpdateUserCATDownloadedFields stamps the
    ''' download time.
    ''' </summary>
    Public Function UpdateUserDeployedFields(ByVal strLoginName As String, ByVal strDeployedKey As String, ByVal strDeployedJad As String, ByVal isEncrypted As Boolean, ByVal strDeployedPW As String, ByVal strDeployedVT As String, ByVal lclWebService As clsWebService) As String
        Dim sSQL As String = ""
        Dim lclGlobals As New clsGlobals
        '**********************
        'Convert Boolean value
        '**********************
        Dim sIsEncrypt As String = ""
        ' DBType is used directly here, without Val: 1 writes ConvBit's bit and 0 or 2 write VB's
        ' True/False text.
        Select Case lclWebService.DBType
            Case 0
                sIsEncrypt = "" & isEncrypted
            Case 1
                sIsEncrypt = "" & lclGlobals.ConvBit(isEncrypted)
            Case 2
                sIsEncrypt = "" & isEncrypted
        End Select
        '*****************
        'Reset Down Date
        '*****************
        Dim dtNullDate As DateTime = DateTime.Parse("8/1/1956")
        sSQL = "UPDATE Users SET " & _
        " Users.DeployedKey = '" & ClearValue(strDeployedKey) & "'," & _
        " Users.DeployedDate = '" & lclGlobals.GetDateStrValue(Now(), lclWebService.DBType) & "'," & _
        " Users.DeployedJad = '" & ClearValue(strDeployedJad) & "'," & _
        " Users.DeployedVT = '" & ClearValue(strDeployedVT) & "'," & _
        " Users.DeployedPW = '" & ClearValue(strDeployedPW) & "'," & _
        " Users.DeployedEncrypted = " & sIsEncrypt & "," & _
        " Users.DeployedDownDate = '" & lclGlobals.GetDateStrValue(dtNullDate, lclWebService.DBType) & "'" & _
        " WHERE LoginName = '" & ClearValue(strLoginName) & "'"
        Dim sError As String = lclGlobals.ExecSQL(sSQL, lclWebService)
        Dim sXML As String
        If sError.Length > 0 Then
            my_Error = sError
            sXML = "RC=" & 18 & "&ERROR=" & sError
        Else
            sXML = "RC=0"
        End If
        Return sXML

    End Function
    ''' <summary>
    ''' The root check trims and ignores case, so " ROOT " is refused with RC=19 before any SQL
    ''' runs.
    ''' </summary>
    Friend Function DeleteUser(ByVal strLoginName As String, ByVal lclWebService As clsWebService) As String
        Dim lclGlobals As New clsGlobals
        my_Error = "" : my_SQLError = ""
        If String.Compare(Trim(strLoginName), "root", True) = 0 Then
            my_Error = "Root id can not be removed."
            Return "RC=" & 19 & "&ERROR=" & my_Error
        End If
        Dim sSQL As String = "DELETE From Users WHERE LoginName = '" & ClearValue(strLoginName) & "'"
        Dim sError As String = lclGlobals.ExecSQL(sSQL, lclWebService)
        If sError.Length > 0 Then
            my_Error = sError
            Return "RC=" & 18 & "&ERROR=" & sError
        End If
        Return ""
    End Function
    Friend Function DisableUser(ByVal strLoginName As String, ByVal lclWebService As clsWebService) As String
        Dim lclGlobals As New clsGlobals
        my_Error = "" : my_SQLError = ""
        If String.Compare(Trim(strLoginName), "root", True) = 0 Then
            my_Error = "Root id can not be disabled."
            Return "RC=" & 19 & "&ERROR=" & my_Error
        End If
        Dim sSQL As String = ""
        Select Case lclWebService.DBType
            Case 0
                ' Disabling also moves ExpirationDate to the moment of the call.
                sSQL = "UPDATE Users SET " & _
                " Users.Enabled = False " & _
                ",  Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(Now(), Val(lclWebService.DBType)) & "'" & _
                " WHERE LoginName = '" & ClearValue(strLoginName) & "'"
            Case 1
                sSQL = "UPDATE Users SET " & _
                " Users.Enabled = 0 " & _
                ",  Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(Now(), Val(lclWebService.DBType)) & "'" & _
                " WHERE LoginName = '" & ClearValue(strLoginName) & "'"
            Case 2
                sSQL = "UPDATE Users SET " & _
                " Users.Enabled = False " & _
                ",  Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(Now(), Val(lclWebService.DBType)) & "'" & _
                " WHERE LoginName = '" & ClearValue(strLoginName) & "'"
        End Select
        Dim sError As String = lclGlobals.ExecSQL(sSQL, lclWebService)
        If sError.Length > 0 Then
            my_Error = sError
            Return "RC=" & 18 & "&ERROR=" & sError
        End If
        Return ""
    End Function
    Friend Function EnableUser(ByVal strLoginName As String, ByVal lclWebService As clsWebService) As String
        Dim lclGlobals As New clsGlobals
        my_Error = "" : my_SQLError = ""
        If String.Compare(Trim(strLoginName), "root", True) = 0 Then
            my_Error = "Root id can not be Enabled."
            Return "RC=" & 19 & "&ERROR=" & my_Error
        End If
        Dim sSQL As String = ""
        Select Case lclWebService.DBType
            Case 0
                ' Enabling sets ExpirationDate ten years ahead: enabled on 10 March, the identity
                ' expires on 10 March ten years later.
                sSQL = "UPDATE Users SET " & _
                " Users.Enabled = True " & _
                ",  Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(DateAdd("yyyy", 10, Now()), Val(lclWebService.DBType)) & "'" & _
                " WHERE LoginName = '" & ClearValue(strLoginName) & "'"
            Case 1
                sSQL = "UPDATE Users SET " & _
               " Users.Enabled = 1 " & _
               ",  Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(DateAdd("yyyy", 10, Now()), Val(lclWebService.DBType)) & "'" & _
               " WHERE LoginName = '" & ClearValue(strLoginName) & "'"
            Case 2
                sSQL = "UPDATE Users SET " & _
               " Users.Enabled = True " & _
               ",  Users.ExpirationDate = '" & lclGlobals.GetDateStrValue(DateAdd("yyyy", 10, Now()), Val(lclWebService.DBType)) & "'" & _
               " WHERE LoginName = '" & ClearValue(strLoginName) & "'"
        End Select
        Dim sError As String = lclGlobals.ExecSQL(sSQL, lclWebService)
        If sError.Length > 0 Then
            my_Error = sError
            Return "RC=" & 18 & "&ERROR=" & sError
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Loads by LoginName in the same way GetUserByKey loads by key. The argument is quote-doubled
    ''' here, so pass the raw login rather than a value already read from a setter.
    ''' </summary>
    Public Function GetUserByLoginName(ByVal strLoginName As String, ByVal lclWebService As clsWebService) As Boolean

        Dim lclGlobals As New clsGlobals
        Dim rows As Data.DataTable = Nothing
        Dim sXML As String = ""
        Dim sSQL As String = "SELECT * FROM Users WHERE LoginName ='" & ClearValue(strLoginName) & "'"
        rows = lclGlobals.GetTableAsDataset(sSQL, lclWebService).Tables(0)
        If (rows.Rows.Count = 0) Or (rows.Columns.Count = 0) Then
            my_Error = "Deployed Key was not found."
            Return False
        End If
        If rows.TableName = "Errors" Then
            my_Error = "Error reading Users table: " & rows.Rows(0)("ErrorMesssage") & ""
            Return False
        End If
        Try
            my_LoginName = rows.Rows(0)("LoginName") & ""
            my_FullName = rows.Rows(0)("FullName") & ""
            my_SMSEnabled = rows.Rows(0)("SMSEnabled") & ""
            my_Enabled = rows.Rows(0)("Enabled")
            my_CellularNo = rows.Rows(0)("SMSNumber") & ""
            my_CellularType = rows.Rows(0)("CellularType") & ""
            my_OrgUnit = rows.Rows(0)("OrgUnit") & ""
            my_ADGroup = rows.Rows(0)("ADGroup") & ""
            my_OnFixedPassword = rows.Rows(0)("OnFixedPassword")
            my_ADUpdUID = rows.Rows(0)("ADUpdUID")
            my_CreationDate = rows.Rows(0)("CreationDate")
            my_ExpirationDate = rows.Rows(0)("ExpirationDate")
            my_Random = rows.Rows(0)("Random") & ""
            my_OrgUnit = rows.Rows(0)("OrgUnit") & ""
            my_Comment = rows.Rows(0)("Comment") & ""
            my_Email = rows.Rows(0)("Email") & ""
            ' After addUser this is the only way to learn the new UserID in this class;
            ' clsRegsiterNewUser reads it from here.
            my_UserID = rows.Rows(0)("UserID")
            my_Administrator = rows.Rows(0)("Administrator")

            If IsNumeric(rows.Rows(0)("UserAuthLevel")) Then
                my_UserAuthLevel = rows.Rows(0)("UserAuthLevel")
            Else
                my_UserAuthLevel = 0
            End If

            If IsDate(rows.Rows(0)("ADUpdateDate")) Then
                my_ADUpdateDate = rows.Rows(0)("ADUpdateDate")
            End If
            If IsDate(rows.Rows(0)("LastSMSSentDate")) Then
                my_LastSMSSentDate = rows.Rows(0)("LastSMSSentDate")
            End If

            my_DeployedKey = rows.Rows(0)("DeployedKey") & ""

            If IsDate(rows.Rows(0)("DeployedDate")) Then
                my_DeployedDate = rows.Rows(0)("DeployedDate")
            End If

            If IsDate(rows.Rows(0)("DeployedDownDate")) Then
                my_DeployedDownDate = rows.Rows(0)("DeployedDownDate")
            End If

            my_DeployedJad = rows.Rows(0)("DeployedJad") & ""
            my_DeployedEncrypted = rows.Rows(0)("DeployedEncrypted")
            my_DeployedPW = rows.Rows(0)("DeployedPW") & ""
            my_DeployedVT = rows.Rows(0)("DeployedVT") & ""

        Catch ex As Exception
            my_Error = ex.Message
            Return False
        End Try
        ' True only when every assignment above succeeded and the fields hold the first row.
        Return True
    End Function

End Class
