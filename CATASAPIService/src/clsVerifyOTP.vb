' Verifies a user's one-time password and returns the outcome as a string of the form "RC=n" or
' "RC=n&ERROR=message", where 0 means success and 99 is used for setup, configuration and
' authentication failures. VerifyOTP loads the service settings and then checks the service
' password and required inputs. It may split the typed value into a fixed password, a directory
' password and the OTP itself. The remainder goes to the CheckLogon call. The CallingIP property
' should be set before VerifyOTP, because its value is passed to that call.
Imports Microsoft.VisualBasic

Public Class clsVerifyOTP

    Private my_ErrorMsg As String
    Private my_CallingIP As String

    Public Sub New()

    End Sub
    Public ReadOnly Property ErrorMsg() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    Public Property CallingIP() As String
        Get
            Return my_CallingIP
        End Get
        Set(ByVal Value As String)
            my_CallingIP = Value

            ' An empty address is stored as "UnKnown", so the logon check never receives a blank
            ' caller.
            If my_CallingIP.Length = 0 Then my_CallingIP = "UnKnown"
        End Set
    End Property


    Function VerifyOTP(ByVal UserID As String, ByVal OTP As String, _
    ByVal ServicePassword As String) As String

        Dim my_Globals As New CATUtilities.clsGlobals
        Dim my_WebServices As New CATUtilities.clsWebService("")
        Dim mypassword As String
        Dim retval As String

        ' Settings must load before any other field of my_WebServices is read; DefaultPW becomes
        ' the password unless the fixed-password step below replaces it.
        If Not my_WebServices.LoadValues() Then
            retval = "RC=99&ERROR=Could not open API Service Settings. Reason: " & my_WebServices.ErrorMsg
            Return retval
        End If
        mypassword = my_WebServices.DefaultPW

        Dim rc As Integer

        If my_WebServices.ErrorMsg.Length <> 0 Then
            rc = 99
            retval = "RC=" & rc & "&" & "ERROR=" & my_WebServices.ErrorMsg
            Return retval
        End If

        If Not my_WebServices.EnableCATAPIServices Then
            rc = 99
            retval = "RC=" & rc & "&" & "ERROR=CAT API Services are disabled."
            Return retval
        End If

        ' Only the incoming value is trimmed; the comparison ignores case on both sides.
        If ServicePassword.Trim.ToUpper <> my_WebServices.SyvaVexServicePassword.ToUpper Then
            rc = 99
            retval = "RC=" & rc & "&" & "ERROR=Wrong Service Password for Verify OTP Service"
            Return retval
        End If

        ' Codes 20 and 21 are looked up in my_Globals, so their message text comes from there
        ' rather than this class.
        If UserID.Trim.Length = 0 Then
            rc = 20
            retval = "RC=" & rc & "&" & "ERROR=" & my_Globals.GetErrorString(rc)
            Return retval
        End If

        If OTP.Trim.Length = 0 Then
            rc = 21
            retval = "RC=" & rc & "&" & "ERROR=" & my_Globals.GetErrorString(rc)
            Return retval
        End If

        ' When a fixed password is in use, ADAuthSeparator holds its length: with "4" and OTP
        ' "abcd123456", mypassword becomes "abcd" and OTP becomes "123456". The length must be
        ' strictly shorter than the input so some OTP text remains.
        If my_WebServices.UsingFixedPW Then
            If IsNumeric(my_WebServices.ADAuthSeparator) Then
                Dim fixedLength As Integer = CInt(Val(my_WebServices.ADAuthSeparator))
                If fixedLength < OTP.Length Then
                    mypassword = OTP.Substring(0, fixedLength)
                    OTP = OTP.Substring(fixedLength)
                Else
                    retval = "RC=99&ERROR=Fixed Password length is invalid. It is greater then the entered PW. Failed."
                    Return retval
                End If
            Else
                retval = "RC=99&ERROR=Fixed Password length is invalid. Could not parse the Fixed Password. Failed."
                Return retval
            End If
        End If

        ' This runs after the fixed-password split, so the value it parses has already lost that
        ' prefix: with separator "|" and OTP "pw|123456", the directory password is "pw" and OTP
        ' becomes "123456".
        If my_WebServices.ADAuthenticationEnabled Then
            ' enter the AD authentication
            ' parse out the AD password from the OTP 
            If OTP.IndexOf(my_WebServices.ADAuthSeparator) > 0 Then
                Dim ADPW As String = OTP.Substring(0, OTP.IndexOf(my_WebServices.ADAuthSeparator))

                ' try entering the LDAP && signing on
                Dim WinSecDirEntry As System.DirectoryServices.DirectoryEntry = New _
                System.DirectoryServices.DirectoryEntry(my_WebServices.ADAuthDomainPath, UserID, ADPW)

                Try
                    ' Reading SchemaClassName forces the directory bind, which throws on bad
                    ' credentials. Mono binds anonymously when the password is empty: that is no
                    ' bind as this user.
                    If ADPW.Length = 0 Then Throw New Exception("No AD password was given.")
                    Dim x As Object = WinSecDirEntry.SchemaClassName
                    ' OTP is shortened only after the bind succeeds; a failed bind returns before
                    ' the value is changed.
                    OTP = OTP.Substring(OTP.IndexOf(my_WebServices.ADAuthSeparator) + 1)
                Catch ex As Exception
                    retval = "RC=99&ERROR=Faild AD Authentication. Reason: " & ex.Message
                    Return retval
                Finally
                    WinSecDirEntry.Dispose()
                End Try

            Else
                retval = "RC=99&ERROR=Could not parse the AD Password. Failed."
                Return retval
            End If
        End If


        Try
            Dim my_Validator As New CATSERVERDLL2Lib.Validator()
            With my_Validator
                .DSN = my_WebServices.DefDSN

                ' Val yields 0 for non-numeric text, which selects Access; a value other than 0, 1
                ' or 2 leaves DBType unassigned.
                Dim dbTypeValue As Double = Val(my_WebServices.DBType)

                If dbTypeValue = 0 Then
                    .DBType = CATSERVERDLL2Lib.DBTypeEnum.dbMicrosoftAccess
                ElseIf dbTypeValue = 1 Then
                    .DBType = CATSERVERDLL2Lib.DBTypeEnum.dbMicrosoftSQLServer
                ElseIf dbTypeValue = 2 Then
                    .DBType = CATSERVERDLL2Lib.DBTypeEnum.dbOracle
                End If

                ' A nonzero code from CheckLogon is returned with the matching message from
                ' GetErrorString.
                rc = CInt(.CheckLogon(UserID.Trim, mypassword.Trim, OTP.Trim.ToUpper, "CAT AS API Service", my_CallingIP))
                If rc <> 0 Then
                    retval = "RC=" & rc & "&" & "ERROR=" & my_Globals.GetErrorString(rc)
                    Return retval
                End If
            End With
        Catch ex As Exception
            ' Any exception from creating the validator or from CheckLogon is reported as code 99
            ' with the exception's own message.
            retval = "RC=" & 99 & "&" & "ERROR=" & ex.Message
            Return retval
        End Try

        'otp verified!
        retval = "RC=0"
        Return retval

    End Function

End Class
