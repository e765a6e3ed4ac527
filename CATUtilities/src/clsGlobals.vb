Imports System.Data.Odbc
Imports System.IO
Imports System.Security.Cryptography
Imports System.Web
Imports System.Management

''' <summary>
''' The helpers keep no state beyond my_ErrorMsg; each method works from its arguments, and
''' SMSManager creates a new instance for a single GetVariable call.
''' </summary>
Public Class clsGlobals
    ''' <summary>
    ''' Only GetVariable and ReadTextFile write this field, and GetVariable only clears it, so
    ''' ErrorMessage is empty after any GetVariable call.
    ''' </summary>
    Private my_ErrorMsg As String

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' The method queries WMI's Win32_Processor class and joins every processor's ProcessorID with
    ''' no separator. Any exception is swallowed, and an empty result is replaced by a fixed string,
    ''' so the return value is never empty.
    ''' </summary>
    Public Function GetCPUIDs() As String
        Dim Mngmt As ManagementObject = Nothing
        Dim cpuValue As String = ""
        Try
            Dim theCPU As ManagementObjectCollection
            Dim GetTheCPU As ManagementObjectSearcher = New ManagementObjectSearcher _
                ("SELECT * FROM Win32_Processor")
            theCPU = GetTheCPU.Get()
            For Each Mngmt In theCPU
                cpuValue = cpuValue & Mngmt("ProcessorID")
            Next
            GetTheCPU.Dispose()
            GetTheCPU = Nothing
            Mngmt.Dispose()
            Mngmt = Nothing
        Catch ex As Exception
            Dim estr As String
            estr = ex.Message
        End Try
        If cpuValue.Length = 0 Then
            cpuValue = "ARNNEISPEISER"
        End If
        Return cpuValue
    End Function

    ''' <summary>
    ''' The statement runs without returning rows, on a new connection to the service's DSN. The
    ''' result is "" on success; on failure it is the exception text followed by ";SQL=" and the
    ''' statement, so callers test for an empty string.
    ''' </summary>
    Public Function ExecSQL(ByVal SQL As String, ByVal lclWebService As clsWebService) As String
        Dim strConnect As String = "DSN=" & lclWebService.WebServiceDSN
        Dim strError As String = ""
        Try
            Using cmd As New OdbcCommand(SQL)
            Using conn As New OdbcConnection(strConnect)

            cmd.Connection = conn
            conn.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            conn.Close()
            End Using
            End Using
        Catch ex As Exception
            strError = ex.Message & ";SQL=" & SQL
        End Try
        Return strError
    End Function
    Public Function ConvBit(ByVal value As Boolean) As String
        Dim retVal As String = "0"
        If value = True Then
            retVal = "1"
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' DBType 0 and 2 give CStr text ("True" or "False"), and 1 gives "1" or "0" through ConvBit;
    ''' any other value gives "".
    ''' </summary>
    Public Function GetBitStrValue(ByVal bval As Boolean, ByVal DBType As Integer) As String
        Dim Retval As String = ""
        Select Case DBType
            Case 0
                Retval = CStr(bval)
            Case 1
                Retval = ConvBit(bval)
            Case 2
                Retval = CStr(bval)
        End Select

        Return Retval
    End Function
    ''' <summary>
    ''' DBType 0 uses the current culture's general date with long time. DBType 1 gives
    ''' year/month/day with hours and minutes but no seconds. DBType 2 takes the sortable
    ''' yyyy-MM-ddTHH:mm:ss form and replaces the T with a space. Any other value gives "".
    ''' </summary>
    Public Function GetDateStrValue(ByVal dt As DateTime, ByVal DBType As Integer) As String
        Dim Retval As String = ""
        Select Case DBType
            Case 0
                Retval = Format(dt, "G")
            Case 1
                Retval = Format(dt, "yyyy/MM/dd HH:mm")
            Case 2
                Retval = Replace(Format(dt, "s"), "T", " ")
        End Select

        Return Retval
    End Function
    ''' <summary>
    ''' A name is refused if it contains any of the listed characters, or any of the words anywhere,
    ''' ignoring case; so "Rooter" and "Updates" are refused as well as "root". An empty name passes
    ''' both loops and is accepted.
    ''' </summary>
    Public Function ValidName(ByVal name As String) As Boolean
        Dim bReturn As Boolean = True
        Dim i As Integer
        Dim BadChar As String = "'!$#%^&*()=+{}|\/,~"";:"
        For i = 0 To BadChar.Length - 1
            If name.IndexOf(BadChar.Substring(i, 1)) >= 0 Then
                Return False
            End If
        Next
        Dim BadWords() As String = New String() {"root", "select", "where", "delete", "insert", "update", "execute"}
        For i = 0 To BadWords.GetLength(0) - 1
            If name.ToUpper.IndexOf(BadWords(i).ToUpper) >= 0 Then Return False
        Next
        Return bReturn
    End Function
    ''' <summary>
    ''' Codes without a case, such as 17 or 50, give "Unknown error 17" and so on; only the text for
    ''' code 95 starts with "ERROR=".
    ''' </summary>
    Public Function GetErrorString(ByVal rc As Integer) As String
        Dim str As String
        Select Case rc
            Case 0
                str = "No error"
            Case 1
                str = "User name not found"
            Case 2
                str = "Wrong password"
            Case 3
                str = "Wrong one time password"
            Case 4
                str = "One time password already used"
            Case 5
                str = "Database error"
            Case 6
                str = "User already exists"
            Case 7
                str = "System already initialized"
            Case 8
                str = "User disabled"
            Case 9
                str = "Account expired"
            Case 10
                str = "User is not an administrator"
            Case 11
                str = "Session not valid"
            Case 12
                str = "System not initialized"
            Case 13
                str = "Maximum Number of Users reached"
            Case 14
                str = "Invaid License Key"
            Case 15
                str = "Admin can't be SMS Enabled"
            Case 16
                str = "Sent OTP expired"
            Case 20
                str = "Login Name is empty"
            Case 21
                str = "OTP is empty"
            Case 22
                str = "Login Name is invalid"
            Case 23
                str = "Full Name is empty"
            Case 24
                str = "Full Name is invalid"
            Case 25
                str = "CAT Key is invalid"
            Case 26
                str = "Email address is invalid"
            Case 27
                str = "Cellular number is invalid"
            Case 31
                str = "No rows in User Accounts table"
            Case 32
                str = "UserIDs could not be added"
            Case 95
                str = "ERROR=SITE NAME IS EMPTY"
            Case 96
                str = "API SERVICE NOT ENABLED FOR NEW USERS"
            Case 97
                str = "API SERVICE NOT ENABLED"
            Case 98
                str = "WEB SERVICE NOT ENABLED"
            Case 99
                str = "General Error"
            Case Else
                str = "Unknown error " & CStr(rc)
        End Select
        Return str
    End Function
    ''' <summary>
    ''' The method returns the text after the first occurrence of varStart, up to the next "&amp;".
    ''' Trace: for ("RC=", "RC=0&amp;ERROR=x"), startPos is 1, an "&amp;" is appended, the next
    ''' "&amp;" is found at 5, and Mid(str, 4, 1) gives "0". A missing key gives "". Matching is by
    ''' plain substring, so "RC=" is also found inside "SRC=".
    ''' </summary>
    Public Function GetVariable(ByVal varStart As String, ByVal str As String) As String
        Dim startPos As Integer = InStr(str, varStart)
        my_ErrorMsg = ""
        ' startPos was computed before this, but appending only adds to the end, so positions do
        ' not shift; the extra "&" ends the last value.
        If Not str.EndsWith("&") Then
            str = str & "&"
        End If
        If startPos > 0 Then
            Dim lastPos As Integer = InStr(startPos + varStart.Length, str, "&")
            If lastPos > 0 Then
                Return Mid(str, startPos + varStart.Length, lastPos - startPos - varStart.Length)
            Else
                Return ""
            End If
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' The result is the whole file text, or "&amp;ERROR=" plus the reason, in which case
    ''' ErrorMessage holds the reason as well. GetVariable("ERROR=", result) returns that reason as
    ''' long as the reason contains no "&amp;".
    ''' </summary>
    Public Function ReadTextFile(ByVal FullPath As String) As String
        Dim strText As String = ""
        my_ErrorMsg = ""
        If Not File.Exists(FullPath) Then
            my_ErrorMsg = "File not found: " & FullPath
            Return "&ERROR=File not found: " & FullPath
        End If
        Try
            Dim srReader As StreamReader = New StreamReader(FullPath)
            strText = srReader.ReadToEnd()
            srReader.Close()
            Return strText
        Catch Ex As Exception
            Dim E As String = Ex.Message
            my_ErrorMsg = E
            Return "&ERROR=" & E
        End Try

    End Function
    ''' <summary>
    ''' The query result is loaded into a one-table DataSet. On any failure the method returns the
    ''' "Errors" table from ConvertErrorToDataset, with code 99, so callers must check the table
    ''' name rather than catch an exception. Finally disposes the connection and the command on both
    ''' paths.
    ''' </summary>
    Public Function GetTableAsDataset(ByVal SQL As String, ByVal lclWebService As clsWebService) As DataSet
        Dim objDataSet As DataSet = Nothing
        Dim strConnect As String = "DSN=" & lclWebService.WebServiceDSN
        Dim objConnection As New OdbcConnection(strConnect)
        Dim objODBCCmd As New OdbcCommand(SQL)

        Try
            objODBCCmd.Connection = objConnection
            objConnection.Open()
            'Execute the command and get the data into the DataReader
            Dim objTable As New DataTable
            Using objReader As OdbcDataReader = objODBCCmd.ExecuteReader()
                objTable.Load(objReader)
            End Using

            objODBCCmd.Connection.Close()
            objConnection.Close()

            'Place it into the DataSet and return it
            Dim objDS As New DataSet
            objDS.Tables.Add(objTable)
            objDataSet = objDS
        Catch ExceptionObject As Exception
            Dim strError As String = ExceptionObject.Message
            objDataSet = ConvertErrorToDataset(99, strError)
        Finally
            objConnection.Dispose()
            objODBCCmd.Dispose()
        End Try
        Return objDataSet

    End Function
    ''' <summary>
    ''' The table has one row, and its column is spelled "ErrorMesssage" as written here, which
    ''' readers of the table must match.
    ''' </summary>
    Public Function ConvertErrorToDataset(ByVal intErr As Integer, ByVal strErrMsg As String) As DataSet
        Dim objDataSet As New DataSet
        objDataSet.Tables.Add("Errors")
        objDataSet.Tables("Errors").Columns.Add("ErrorNo")
        objDataSet.Tables("Errors").Columns.Add("ErrorMesssage")
        Dim objRow As DataRow
        objRow = objDataSet.Tables("Errors").NewRow
        objRow.Item("ErrorNo") = intErr
        objRow.Item("ErrorMesssage") = strErrMsg
        objDataSet.Tables("Errors").Rows.Add(objRow)
        Return objDataSet

    End Function
    ''' <summary>
    ''' The password has six characters: all digits when allowNumbers is True, otherwise letters
    ''' only, so the flag chooses digits rather than adding them.
    ''' </summary>
    Public Function generatePassword(ByVal allowNumbers As Boolean) As String

        ' declare variables
        Dim pwdString As String
        ' password characters generated
        Dim asciiNumStart As Integer
        ' start of ascii numbers subset
        Dim asciiNumEnd As Integer
        ' end
        Dim asciiCapStart As Integer
        ' start of ascii capital letters subset
        Dim asciiCapEnd As Integer
        ' end
        Dim asciiSmallStart As Integer
        ' start of ascii small letters subset
        Dim asciiSmallEnd As Integer
        ' end
        Dim selectedCharCode As Integer
        ' stores result of ascii number subset selected
        Dim i As Integer
        ' counter var for for-loop
        Dim pwdLength As Integer
        ' set ascii values for number subset

        asciiNumStart = 48
        ' With SecureRnd in [0, 1), Int(10 * r + 48) gives codes 48 to 57, the digits 0 to 9.
        asciiNumEnd = 57
        ' set ascii values for capital letters subset
        asciiCapStart = 65
        asciiCapEnd = 90
        ' set ascii values for small letters
        asciiSmallStart = 97
        asciiSmallEnd = 122
        ' set pw length to 6
        pwdLength = 6

        pwdString = ""
        ' start for-loop
        For i = 0 To pwdLength - 1
            ' if numbers are allowed in the password
            If allowNumbers = True Then
                ' create password
                selectedCharCode = Int((asciiNumEnd - asciiNumStart + 1) * SecureRnd() + asciiNumStart)
                ' if no numbers are allowed
            Else
                ' check randomly if capital letter or not

                If Int((10 - 2 + 1) * SecureRnd() + 2) > 4 Then
                    ' The test above gives Int(9 * r + 2), from 2 to 10, and values 5 to 10, six
                    ' of the nine, choose a capital; for example r = 0.3 gives Int(4.7) = 4, a
                    ' small letter. Int(26 * r + 65) gives 65 to 90.
                    selectedCharCode = Int((asciiCapEnd - asciiCapStart + 1) * SecureRnd() + asciiCapStart)
                Else
                    ' The range is 97 to 122; for example r = 0.5 gives Int(13 + 97) = 110, the
                    ' letter "n".
                    selectedCharCode = Int((asciiSmallEnd - asciiSmallStart + 1) * SecureRnd() + asciiSmallStart)
                End If

            End If

            ' convert ascii value to character and add to password string
            pwdString = pwdString & Chr(selectedCharCode)
        Next
        Return pwdString

    End Function

    ' returns a cryptographically random number from 0 up to, but not including, 1
    Private Function SecureRnd() As Single
        ' Four random bytes are read, and shifting the UInt32 right by 8 keeps 24 bits, 0 to
        ' 16777215. Dividing by 2^24 gives at most 16777215/16777216, which a Single holds
        ' exactly, so the result stays below 1.
        Dim buff(3) As Byte
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(buff)
        End Using
        Return CSng((BitConverter.ToUInt32(buff, 0) >> 8) / 16777216.0)
    End Function

    ''' <summary>
    ''' The method returns Nothing for a length of zero or less. VB array bounds are inclusive, so
    ''' buff holds length+1 nonzero bytes, and Base64 gives four characters per three bytes, padded;
    ''' for example length 5 gives 6 bytes and 8 characters.
    ''' </summary>
    Public Function CreateRandomString(ByVal length As Integer) As String

        Dim strret As String
        Using rng As RandomNumberGenerator = New RNGCryptoServiceProvider()
        If length <= 0 Then
            Return Nothing
        End If

        'Let's not leave the returned random string have any null values.
        Dim buff(length) As Byte

        rng.GetNonZeroBytes(buff)

        strret = Convert.ToBase64String(buff)

        Return strret
        End Using

    End Function

    ''' <summary>
    ''' Each pair is read as first digit + 16 × second digit and written with three digits; "a1"
    ''' gives 10 + 16 = 26, written "026". The digit string goes on past f, so "g" counts as 16, and
    ''' a character that is not found counts as -1. An odd length throws on the last pair, because
    ''' Substring(i, 1) runs past the end.
    ''' </summary>
    Public Function HexString2Number(ByVal strInp As String) As String
        'takes a string of hex digit pairs (low digit first)
        'and returns each pair as a three-digit decimal number
        Dim hexdigstr As String = "0123456789abcdefghijklmnopqrstuvwxyz"
        Dim i As Integer
        Dim outstr As String = ""
        For i = 1 To strInp.Length Step 2
            outstr = outstr & Format(InStr(hexdigstr, (strInp.Substring(i - 1, 1).ToLower), CompareMethod.Binary) _
                - 1 + (InStr(hexdigstr, (strInp.Substring(i, 1).ToLower), CompareMethod.Binary) - 1) * 16, "000")
        Next
        Return outstr
    End Function

    ''' <summary>
    ''' A directory time as the code reads it: Mono's System.DirectoryServices gives AD's generalized time as its
    ''' text (20250301090000.0Z), where ADSI gives a Date (UTC). Both give that Date.
    ''' </summary>
    Public Shared Function ADTime(ByVal value As Object) As Object
        ' Only the first 14 characters are parsed, with the invariant culture; shorter or
        ' differently shaped text throws a FormatException. A value that is not a string, such as
        ' a Date, is returned unchanged.
        If TypeOf value Is String Then Return Date.ParseExact(Left(value, 14), "yyyyMMddHHmmss", System.Globalization.CultureInfo.InvariantCulture)
        Return value
    End Function

    'Update 06-04-2006
    Public Shared Function fixMobileNumber(ByVal strMobile As String) As String

        ' An empty number stays empty.
        If strMobile.Length = 0 Then
            ' A Nothing argument throws at the Length check; text of only spaces passes the check
            ' and is emptied by the Trim and Replace below.
            Return ""
        End If

        Dim intPos As Integer

        strMobile = strMobile.Trim
        strMobile = strMobile.Replace(" ", "")

        ' Only numbers containing "+" lose the 0 after the first dash. For example "+31-06 1234"
        ' becomes "+31-061234", then "31-61234", then "3161234". Without "+", only spaces and
        ' dashes are removed.
        If InStr(strMobile, "+") > 0 Then
            ' Only the first dash is examined here; any later dashes are simply removed below.
            intPos = InStr(strMobile, "-")

            'remove "0" after"-" 
            If intPos > 0 Then
                If Mid(strMobile, intPos + 1, 1) = "0" Then
                    strMobile = Mid(strMobile, 1, intPos) & Mid(strMobile, intPos + 2)

                End If
            End If


            strMobile = strMobile.Replace("+", "")
        End If
        ' Dashes are removed in both branches, so "06-1234" without a "+" becomes "061234".
        strMobile = strMobile.Replace("-", "")

        Return strMobile

    End Function
End Class
