''' <summary>
''' Checks a license key by decrypting it with CryptoClass and parsing the result into a user limit,
''' an edition type and an expiry date. Callers assign the encrypted text through CATKey, call
''' Validate, then read IsValid, MaxUsers, Type, ExpDate and ErrorMessage. Validate passes the
''' decrypted text to ValidateDecrypted, which does all the parsing and sets the shared fields.
''' CryptoClass encrypts with TripleDES in ECB mode, using the MD5 hash of its password as the key,
''' and writes a length header before the Base64 ciphertext so that decryption can trim the output.
''' </summary>
Friend Class clsCATKey

    Private my_EncryptedKey As String
    Private my_DecryptedKey As String
    Private my_Type As String
    Private my_ExpDate As Date
    Private my_MaxUsers As Long
    Private my_Error As String
    Private my_IsValid As Boolean

    ReadOnly Property ErrorMessage() As String
        Get
            Return my_Error
        End Get
    End Property

    ReadOnly Property Type() As String
        Get
            Return my_Type
        End Get
    End Property

    ReadOnly Property IsValid() As Boolean
        Get
            Return my_IsValid
        End Get
    End Property

    ReadOnly Property ExpDate() As Date
        Get
            Return my_ExpDate
        End Get
    End Property

    ReadOnly Property MaxUsers() As Long
        Get
            Return my_MaxUsers
        End Get
    End Property

    Property CATKey() As String
        Get
            my_Error = ""
            Return my_DecryptedKey
        End Get
        Set(ByVal value As String)
            my_EncryptedKey = value
        End Set
    End Property

    Property CATKeyEncrypted() As String
        Get
            Return my_EncryptedKey
        End Get
        Set(ByVal value As String)
            my_DecryptedKey = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same password setup as Validate, so the stored text can be decrypted again by
    ''' Validate.
    ''' </summary>
    Public Function EncryptKey() As Boolean
        Dim pw As String = ""
        Dim crypt As New CryptoClass
        crypt.Password = pw
        my_EncryptedKey = crypt.EncryptTripleDES(my_DecryptedKey)
    End Function

    Public Function Validate() As Boolean
        my_IsValid = False
        my_DecryptedKey = ""

        Dim pw As String = ""
        Dim crypt As New CryptoClass
        crypt.Password = pw
        ' A failed decryption returns an empty string, which ValidateDecrypted then rejects as an
        ' empty key.
        my_DecryptedKey = crypt.DecryptTripleDES(my_EncryptedKey)
        If Not crypt.ErrorMsg.Length > 0 Then
            Return ValidateDecrypted(my_DecryptedKey)
        End If
        my_Error = "Invalid Key. Failed decryption."
        Return False
    End Function

    Public Function ValidateDecrypted(ByVal my_Key As String) As Boolean
        my_IsValid = False

        Dim encodeInt As Integer
        Dim encodeChar As Integer

        Dim grpValue As Integer
        Dim charValue As Integer
        Dim decodeMaxUsers As Double
        Dim decodeExpDate As Double
        Dim charLenCount As Long
        Dim atCharValue As Long
        Dim kdate As String
        Dim mydateStr As String
        Dim months() As String
        Dim i As Integer

        If my_Key.Length = 0 Then
            ValidateDecrypted = False
            my_Error = "Empty CAT Key"
            Exit Function
        End If
        ValidateDecrypted = True

        If UCase(my_Key) = "DEMO" Then
            my_Error = "Demo not Valid Key"
            Return False
        End If

        ' check whether TEST is valid and format is correct
        atCharValue = 0
        i = 1
        ' The key must contain at least three dashes; each search starts just after the previous
        ' dash found.
        Do Until i > 3
            atCharValue = InStr(CInt(atCharValue + 1), my_Key, "-")
            If atCharValue = 0 Then
                my_Error = "Key is not valid"
                Return False
            End If
            i += 1
        Loop

        ' get Encryption Type
        atCharValue = InStrRev(my_Key, "-")
        ' Exactly one numeric character may follow the last dash; that digit selects the decoding
        ' table in encodeArr.
        If my_Key.Length - atCharValue > 1 _
                Or Not IsNumeric(Mid(my_Key, atCharValue + 1)) Then
            my_Error = "Key is not valid"
            Return False
        End If

        If Not IsNumeric(Mid(my_Key, Len(my_Key), 1)) Then
            Exit Function
        End If

        encodeInt = Val(Mid(my_Key, Len(my_Key), 1))

        Dim encodeArr(5) As String
        encodeArr(0) = "YOI2USX7WTKZP8M6Q1AC"
        encodeArr(1) = "483UJGAPZ1KCTRHLS5F2"
        encodeArr(2) = "DLTWRM01CK3OP8GQA57V"
        encodeArr(3) = "6FDJ82REOYKXSP5QWHIT"
        encodeArr(4) = "8YA0347OJ26KNZSVQFGR"
        encodeChar = 13
        decodeMaxUsers = 0

        ' The group runs from character 6 up to the next dash. Each character becomes its
        ' zero-based position in the selected table and is read as a base-13 number, lowest digit
        ' first, so positions 2 then 1 give 2 + 1*13 = 15. A character missing from the table
        ' counts as -1.
        For i = 6 To InStr(6, my_Key, "-") - 1
            charValue = InStr(encodeArr(encodeInt), Mid(my_Key, i, 1)) - 1
            decodeMaxUsers = decodeMaxUsers + charValue * encodeChar ^ (i - 6)
        Next

        decodeExpDate = 0
        ' The group after that dash is decoded the same way into decodeExpDate.
        grpValue = InStr(6, my_Key, "-")
        For i = grpValue + 1 To InStr(grpValue + 1, my_Key, "-") - 1
            charValue = InStr(encodeArr(encodeInt), Mid(my_Key, i, 1)) - 1
            decodeExpDate = decodeExpDate + charValue * encodeChar ^ (i - grpValue - 1)
        Next
        ' The user limit is the first group divided by the second, rounded on assignment to Long.
        my_MaxUsers = decodeMaxUsers / decodeExpDate

        atCharValue = 0
        charLenCount = 0
        ' Letters score by alphabet position (A=1, anything else 0). atCharValue weights the first
        ' three letters by powers of 20, and charLenCount adds up their plain values.
        For i = 1 To 3
            atCharValue = atCharValue + (InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", _
              UCase(Mid(my_Key, i, 1))) * 20 ^ (i - 1))
            charLenCount = charLenCount + InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", _
              UCase(Mid(my_Key, i, 1)))
        Next
        ' The loop leaves i at 4, so this adds the fourth character with weight 20^3; the key
        ' "ABCD" gives 1 + 40 + 1200 + 32000 = 33241.
        atCharValue = atCharValue + (InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", _
          UCase(Mid(my_Key, i, 1))) * 20 ^ (i - 1))
        i = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", _
          UCase(Mid(my_Key, 4, 1)))
        ' For "ABCD" the letter sum is 1+2+3+4 = 10, which matches neither edition test below.
        charLenCount = charLenCount + i

        ' Check harmonica to find whether it is machine Enterprise
        If charLenCount Mod 7 = 0 Then
            my_Type = "Enterprise"
        End If

        ' A sum divisible by both 7 and 15 ends as SMB because this test runs second. If neither
        ' test matches, my_Type keeps its earlier value.
        If charLenCount Mod 15 = 0 Then
            my_Type = "SMB"
        End If

        ' The quotient's text is read as two month digits followed by the year. A five-character
        ' result gets a leading zero, so its first digit is taken as the month.
        mydateStr = decodeExpDate / atCharValue & ""
        If mydateStr.Length < 6 Then
            mydateStr = "0" & mydateStr
        End If

        Dim mnths() As String = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", _
            "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
        months = mnths
        If IsNumeric(Mid(mydateStr, 1, 2)) Then
            ' The month indexes the names array from 1, and the day is always fixed at 15. A
            ' fractional quotient leaves a decimal point in the year part, so IsDate fails.
            kdate = months(Val(Mid(mydateStr, 1, 2)) - 1) & " 15, " & Mid(mydateStr, 3)
        Else
            kdate = ""
        End If

        If IsDate(kdate) Then
            Try
                my_ExpDate = kdate
            Catch ex As Exception
                my_ExpDate = "11/2/1956"
                ADSyncGlobal.AddToLog("Validate Decrypted CAT Key error was logged. Reason: " & ex.Message, False)
            End Try

            ' An expiry earlier than the current moment is rejected, even within the same day.
            If my_ExpDate < Now Then
                my_Error = "Key is out of date"
                Return False
            End If

            my_IsValid = True
            Return True
        End If

        ' This is reached when no parseable date could be built from the key.
        my_IsValid = False
        my_Error = "Key has a date problem. Please consult with Example Licensing Inc."
        Return False
    End Function
End Class

''' <summary>
''' Symmetric helper used by clsCATKey. The key is the 16-byte MD5 hash of the ASCII password, which
''' TripleDES accepts as a two-key length.
''' </summary>
Class CryptoClass
    Private currPW As String = "<DEFAULT_PASSWORD>"
    Private m_ErrorMsg As String = ""

    ReadOnly Property ErrorMsg() As String
        Get
            Return m_ErrorMsg
        End Get
    End Property

    WriteOnly Property Password() As String
        Set(ByVal value As String)
            currPW = value
        End Set
    End Property

    Public Function EncryptTripleDES(ByVal sIn As String) As String
        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        Dim Hashmd5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim outstr As String
        Dim LenPass As String = "" & sIn.Length

        ' The header is the digit count of the input length, followed by that length; an
        ' 11-character input gets the prefix "211". DecryptTripleDES reads only one character for
        ' the count.
        LenPass = LenPass.Length & LenPass

        Try
            ' assign the CurrentPassword (hash) to the DES crypto-service provider
            des.Key = Hashmd5.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(currPW))
            des.Mode = System.Security.Cryptography.CipherMode.ECB
            Dim desdencrypt As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor()
            Dim buff() As Byte = _
              System.Text.ASCIIEncoding.ASCII.GetBytes(sIn)
            ' The provider pads the final block, so the Base64 text can hold more bytes than the
            ' input. The header lets decryption cut the output back to the original length.
            ' Non-ASCII characters are encoded as '?'.
            outstr = LenPass & Convert.ToBase64String(desdencrypt.TransformFinalBlock(buff, 0, buff.Length))
            Return outstr
        Catch ex As Exception
            ADSyncGlobal.AddToLog("Error encrypting: " & ex.Message, False)
            ' On failure the result is an empty string.
            EncryptTripleDES = ""
        End Try
        Return EncryptTripleDES
    End Function

    Public Function DecryptTripleDES(ByVal sOut As String) As String
        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        Dim Hashmd5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim LenPass As Integer
        ' The Base64 text starts after the count digit and the length digits; for the prefix "211"
        ' it starts at position 4.
        Dim Mystr As String = Mid(sOut, Val(Mid(sOut, 1, 1)) + 2)

        LenPass = Val(Mid(sOut, 2, Val(Mid(sOut, 1, 1))))

        Try
            des.Key = _
              Hashmd5.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(currPW))
            des.Mode = System.Security.Cryptography.CipherMode.ECB
            Dim desdecrypt As System.Security.Cryptography.ICryptoTransform = des.CreateDecryptor()
            Dim buff() As Byte = _
              System.Convert.FromBase64String(Mystr)
            ' Only the first LenPass bytes are returned. If the header asks for more bytes than
            ' were decrypted, the call throws and the catch returns an empty string.
            Return System.Text.ASCIIEncoding.ASCII.GetString(desdecrypt.TransformFinalBlock _
              (buff, 0, buff.Length), 0, LenPass)
        Catch ex As Exception
            ADSyncGlobal.AddToLog("Error decrypting: " & ex.Message, False)
            Return ""
        End Try
    End Function
End Class
