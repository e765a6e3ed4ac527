Imports System.Security.Cryptography
Imports CClasses.CHexIt

''' <summary>
''' Only GetEncryptedSD reads these settings; LoginName and CSVFilePath are stored but nothing in
''' this class reads them.
''' </summary>
Public Class clsSDEncryption
    Private my_ErrorMsg As String
    Private my_LoginName As String
    Private my_EncryptionMethod As Integer
    Private my_CSVFilePath As String
    Private my_SameEncryptionKey As String

    Public ReadOnly Property ErrorMessage As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    Public Property LoginName As String
        Get
            Return my_LoginName
        End Get
        Set(ByVal Value As String)
            my_LoginName = Value
        End Set
    End Property

    Public Property EncryptionMethod As Integer
        Get
            Return my_EncryptionMethod
        End Get
        Set(ByVal Value As Integer)
            my_EncryptionMethod = Value
        End Set
    End Property

    Public Property CSVFilePath As String
        Get
            Return my_CSVFilePath
        End Get
        Set(ByVal Value As String)
            my_CSVFilePath = Value
        End Set
    End Property

    Public Property SameEncryptionKey As String
        Get
            Return my_SameEncryptionKey
        End Get
        Set(ByVal Value As String)
            my_SameEncryptionKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Method 1 with a key passes SD and SameEncryptionKey to getTheEncHex and returns what it
    ''' gives. Methods 0, 2 and 3 return SD unchanged, and so does method 1 when it has no key.
    ''' Because Result starts empty and there is no Case Else, any other method value, such as 4 or
    ''' -1, returns "".
    ''' </summary>
    Public Function GetEncryptedSD(ByVal SD As String) As String
        Dim Result As String = ""

        Select Case my_EncryptionMethod
            Case 0 'NoEncryption
                Result = SD 'NoEncryption
            Case 1 'UseTheSAME SharedEncryptionKEY
                'Only This code is Implemented!!!
                If String.IsNullOrEmpty(my_SameEncryptionKey) Then
                    Result = SD
                Else
                    Dim EncSharedkey As String = getTheEncHex(SD, my_SameEncryptionKey)
                    Result = EncSharedkey
                End If

            Case 2 'UseEncryptionCSVfile
                Result = SD

            Case 3 'UseTheSame EncryptionKey for USER
                Result = SD

        End Select

        Return Result

    End Function

End Class
