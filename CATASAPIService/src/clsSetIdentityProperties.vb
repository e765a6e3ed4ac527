Imports CATUtilities
Imports System.Data.Odbc

''' <summary>
''' The mirror of clsGetIdentityProperties: writes the e-mail, cellular number, full name and password type
''' (otp, sms or fixed, as the console sets it) of an identity. An empty value leaves that property as it is.
''' Replies are RC=0 when written, RC=1 for an unknown identity, RC=20 for an empty UserID and RC=99 otherwise.
''' </summary>
Public Class clsSetIdentityProperties
    ''' <summary>
    ''' Set only in the catch block; the earlier RC replies leave it as it was.
    ''' </summary>
    Private my_ErrorMsg As String
    Private my_CallingIP As String

    Public ReadOnly Property ErrorMsg() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property
    Public Property CallingIP() As String
        Get
            Return my_CallingIP
        End Get
        Set(ByVal value As String)
            my_CallingIP = value
            ' An empty address is stored as UnKnown. Nothing in this class reads CallingIP.
            If my_CallingIP.Length = 0 Then my_CallingIP = "UnKnown"
        End Set
    End Property
    ''' <summary>
    ''' Each check returns at its first failure, in this order: settings load, settings message,
    ''' API-enabled flag, service password, empty UserID, password type, identity exists. Only then
    ''' is the UPDATE built and run.
    ''' </summary>
    Public Function SetIdentityProperties(ByVal UserID As String, ByVal ServicePassword As String, ByVal Email As String, ByVal CellularNo As String, ByVal FullName As String, ByVal PasswordType As String) As String

        Dim gFuncs As New clsGlobals
        Dim MyWebService As New clsWebService("")

        If Not MyWebService.LoadValues Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & MyWebService.ErrorMsg
        End If

        ' A message that LoadValues leaves in ErrorMsg stops the call even when LoadValues
        ' returned True.
        If MyWebService.ErrorMsg.Length <> 0 Then
            Return "RC=99&ERROR=" & MyWebService.ErrorMsg
        End If

        If MyWebService.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=CAT API Services are disabled."
        End If
        'Check if the Service Password is Correct:
        If ServicePassword.Trim.ToUpper <> MyWebService.SyvaVexServicePassword.ToUpper Then
            Return "RC=99&ERROR=Wrong Service Password for Set Identity Properties Service"
        End If
        'Error 20: User ID must be Provided
        If UserID.Trim.Length = 0 Then
            Return "RC=20&ERROR=" & gFuncs.GetErrorString(20)
        End If

        'The password type as the console's Set Password Type writes it:
        Dim OnFixedPassword As Boolean = False
        Dim SMSEnabled As Boolean = False
        ' The type is trimmed and compared in lower case. Empty and otp both leave the two flags
        ' False, but they differ later: an empty type leaves the columns untouched, while otp
        ' writes both flags as False and so clears fixed or SMS mode.
        Select Case PasswordType.Trim.ToLower
            Case ""
            Case "otp"
            Case "sms"
                SMSEnabled = True
            Case "fixed"
                OnFixedPassword = True
            Case Else
                ' The type is checked before the database is touched, so a bad type rejects the
                ' whole call, including any e-mail, number or name change passed with it.
                Return "RC=99&ERROR=Invalid Password Type: " & PasswordType & ". Use otp, sms or fixed."
        End Select

        Try
            'Check if The User exists
            Dim myvalidator As New CATSERVERDLL2Lib.Validator
            ' The existence check uses DefDSN and DBType, whereas the UPDATE below connects
            ' through WebServiceDSN.
            myvalidator.DSN = MyWebService.DefDSN
            Select Case Val(MyWebService.DBType)
                Case 0
                    myvalidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.Access
                Case 1
                    myvalidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.SQLServer
                Case 2
                    myvalidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.MySQL
            End Select
            ' A zero from IsUser is taken to mean an unknown identity; any other value lets the
            ' update go ahead.
            If myvalidator.IsUser(UserID.Trim) = 0 Then
                Return "RC=1&ERROR=" & gFuncs.GetErrorString(1)
            End If

            ' ODBC parameters are positional (?), so they are added in the same order as their
            ' placeholders are appended to sSQL, and LoginName is added last to match the WHERE
            ' clause.
            Dim cmd As New OdbcCommand
            Dim sSQL As String = ""
            If Email.Trim.Length > 0 Then
                sSQL &= ", Email = ?"
                cmd.Parameters.AddWithValue("Email", Email.Trim)
            End If
            If CellularNo.Trim.Length > 0 Then
                sSQL &= ", SMSNumber = ?"
                cmd.Parameters.AddWithValue("SMSNumber", CellularNo.Trim)
            End If
            If FullName.Trim.Length > 0 Then
                sSQL &= ", FullName = ?"
                cmd.Parameters.AddWithValue("FullName", FullName.Trim)
            End If
            If PasswordType.Trim.Length > 0 Then
                sSQL &= ", OnFixedPassword = ?, SMSEnabled = ?"
                cmd.Parameters.Add("OnFixedPassword", OdbcType.Bit).Value = OnFixedPassword
                cmd.Parameters.Add("SMSEnabled", OdbcType.Bit).Value = SMSEnabled
            End If
            ' When all four inputs are blank the reply is RC=0 with no write, but only after the
            ' existence check has passed.
            If sSQL.Length = 0 Then
                Return "RC=0"
            End If
            ' Each piece starts with ", " and Substring(2) drops the first one. Email a@b with
            ' type sms gives "UPDATE Users SET Email = ?, OnFixedPassword = ?, SMSEnabled = ?
            ' WHERE LoginName = ?" with the values a@b, False, True and the UserID. The UserID
            ' argument is matched against the LoginName column.
            cmd.CommandText = "UPDATE Users SET " & sSQL.Substring(2) & " WHERE LoginName = ?"
            cmd.Parameters.AddWithValue("LoginName", UserID.Trim)
            Using conn As New OdbcConnection("DSN=" & MyWebService.WebServiceDSN)
                cmd.Connection = conn
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            my_ErrorMsg = ex.Message
            Return "RC=99&ERROR=" & ex.Message
        End Try

        Return "RC=0"

    End Function

End Class
