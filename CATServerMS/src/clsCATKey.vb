Friend Class clsCATKey
    'Generates a Serial number for Carrier Authentication Tool Server

    'Encryption s/w requires a single text string KEY EncryptTripleDES
    'Decryption s/w requires a single text string and returns with the key
    'Decrypt Key into:
    'Decimal
    'Alpha-Numeric Number
    'Date

    Private my_EncryptedKey As String
    Private my_DecryptedKey As String
    Private my_Type As String
    Private my_ExpDate As Date
    Private my_MaxUsers As Long
    Private my_Error As String
    Private my_IsValid As Boolean

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_Error
        End Get
    End Property

    Public ReadOnly Property Type() As String
        Get
            Return my_Type
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return my_IsValid
        End Get
    End Property

    Public ReadOnly Property ExpDate() As Date
        Get
            Return my_ExpDate
        End Get
    End Property

    Public ReadOnly Property MaxUsers() As Long
        Get
            Return my_MaxUsers
        End Get
    End Property

    Public Property CATKey() As String
        Get
            my_Error = ""
            Return my_DecryptedKey
        End Get
        Set(ByVal value As String)
            my_EncryptedKey = value
        End Set
    End Property

    Public Property CATKeyEncrypted() As String
        Get
            Return my_EncryptedKey
        End Get
        Set(ByVal value As String)
            my_DecryptedKey = value
        End Set
    End Property

    Public Function EncryptKey() As Boolean
        Dim sPassword As String = ""        'has no password by default

        Dim cCrypt As New clsCryptoClass
        cCrypt.Password = sPassword

        my_EncryptedKey = cCrypt.EncryptTripleDES(my_DecryptedKey)

    End Function
    Public Function Validate() As Boolean
        'Decrypt Pass
        my_IsValid = False
        my_DecryptedKey = ""
        Dim sPassword As String = ""        'has no password by default

        Dim cCrypt As New clsCryptoClass
        cCrypt.Password = sPassword

        my_DecryptedKey = cCrypt.DecryptTripleDES(my_EncryptedKey)
        'If error in decyption then
        If cCrypt.ErrorMsg.Length > 0 Then
            Validate = False
            my_Error = "Invalid Key. Failed decryption."
        Else
            ' Call the validatedecrypted method.
            Return ValidateDecrypted(my_DecryptedKey)
        End If

    End Function
    Public Function ValidateDecrypted(ByVal my_Key As String) As Boolean

        my_IsValid = False
        Dim Rem_Code(5) As String               'KEY CODE value. Key is split into 6 segments because more easier to remmember number
        '================================
        ' Validation:
        '================================
        'key? exist - return false
        Dim my_modulus As Integer             'the modulus factor of the Key that tells which Rem_Code to use
        Dim Code As Integer
        Dim i As Integer
        Dim slashlocation As Integer

        'test if the string has bits available
        If my_Key.Length = 0 Then
            ValidateDecrypted = False
            my_Error = "Empty CAT Key"
        End If
        ValidateDecrypted = True

        'key = demo - return false
        If UCase(my_Key) = "DEMO" Then
            ValidateDecrypted = False
            my_Error = "Demo not Valid Key"
            Exit Function
        End If


        'check for the dashes in the position
        slashlocation = 0
        For i = 1 To 3
            slashlocation = InStr(slashlocation + 1, my_Key, "-")
            If slashlocation = 0 Then
                ValidateDecrypted = False
                my_Error = "Key is not valid"
                Exit Function
            End If
        Next

        'test for the last character is a string otherwise return false
        slashlocation = InStrRev(my_Key, "-")

        If my_Key.Length - slashlocation > 1 Or Not IsNumeric(Mid(my_Key, slashlocation + 1)) Then
            ValidateDecrypted = False
            my_Error = "Key is not valid"
            Exit Function
        End If


        'test if the last character is string
        If Not IsNumeric(Mid(my_Key, Len(my_Key), 1)) Then
            ' NOT A VALID KEY
            Exit Function
        End If
        'Spt Key # @ Last place

        'Get Code # on end for Decimal code retrieval
        my_modulus = Val(Mid(my_Key, Len(my_Key), 1))

        'Set Code for each # starting from 1..6
        Rem_Code(0) = "YOI2USX7WTKZP8M6Q1AC"
        Rem_Code(1) = "483UJGAPZ1KCTRHLS5F2"
        Rem_Code(2) = "DLTWRM01CK3OP8GQA57V"
        Rem_Code(3) = "6FDJ82REOYKXSP5QWHIT"
        Rem_Code(4) = "8YA0347OJ26KNZSVQFGR"
        'WXY and Z can be used to modulous base to extend of password strength
        'when add characters careful that encryption s/w is also updated to new modulus variable

        '===============================================
        'Decode first decimal formula
        '===============================================
        Dim Denominator As Integer
        Dim Decimal_Code As Double
        Dim Numerator As Double
        Dim DateString As String
        Dim monthArray() As String
        Dim DateCode As Long
        Dim Start1 As Integer
        Dim TotalCode As Long

        TotalCode = 0

        Denominator = 13                       'Derived arbitraraly from using xxYY-xxYY-xxYY-xxYY
        'MUST be the same on the server side

        Numerator = 0
        Start1 = 6                              'Begins at 7 but the offset -1 counts from 0 not 1     '0-4 DMGRP - = YYHA 0 12 22 11 0 =2
        For i = Start1 To InStr(Start1, my_Key, "-") - 1
            Code = InStr(Rem_Code(my_modulus), Mid(my_Key, i, 1)) - 1
            Numerator = Numerator + Code * Denominator ^ (i - Start1)
        Next
        '===============================================
        'Decode second decimal formula
        '===============================================
        Decimal_Code = 0
        slashlocation = InStr(Start1, my_Key, "-")
        For i = slashlocation + 1 To InStr(slashlocation + 1, my_Key, "-") - 1
            Code = InStr(Rem_Code(my_modulus), Mid(my_Key, i, 1)) - 1
            Decimal_Code = Decimal_Code + Code * Denominator ^ (i - slashlocation - 1)
        Next


        my_MaxUsers = Numerator / Decimal_Code

        '===============================================
        'Decode Date
        '===============================================

        'Compute Str for last 12 str to be converted into Date Code

        DateCode = 0
        TotalCode = 0
        For i = 1 To 3
            DateCode = DateCode + (InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(Mid(my_Key, i, 1))) * 20 ^ (i - 1))
            TotalCode = TotalCode + (InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(Mid(my_Key, i, 1))))
        Next

        'Compute Denominator for set of LETTER string from end-1 to end-9 : 3 letters
        DateCode = DateCode + (InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(Mid(my_Key, i, 1))) * 20 ^ (i - 1))

        'Compute code for last 1 LETTER string
        i = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(Mid(my_Key, 4, 1)))

        TotalCode = TotalCode + i

        If (TotalCode Mod 7) = 0 Then
            my_Type = "Enterprise"
        End If

        If (TotalCode Mod 15) = 0 Then
            my_Type = "SMB"
        End If


        'One more check to see the Decode error or an issue No CAT
        DateString = Decimal_Code / DateCode & ""

        If DateString.Length < 6 Then
            DateString = "0" & DateString
        End If

        monthArray = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
        If IsNumeric(Mid(DateString, 1, 2)) Then
            DateString = monthArray(Val(Mid(DateString, 1, 2)) - 1) & " 15, " & Mid(DateString, 3)
        Else
            ' Not valid date
            DateString = ""
        End If

        If IsDate(DateString) Then
            Try
                my_ExpDate = CDate(DateString)
            Catch ex As Exception
                my_ExpDate = CDate("11/2/1956")     'Signal a problem
                MsgBox("An error was logged: " & ex.Message)
            End Try
            If my_ExpDate < Now Then
                ValidateDecrypted = False
                my_Error = "Key is out of date"
            Else
                my_IsValid = True
                ValidateDecrypted = True
            End If
        Else
            my_IsValid = False
            ValidateDecrypted = False
            my_Error = "Key has a date problem. Please consult with Contoso Systems."
        End If

    End Function

End Class
