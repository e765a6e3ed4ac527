''' <summary>
''' Turns a plain value into the form to be stored, chosen by EncryptionMethod. Method 0 passes the
''' value through, and method 1 hex-encrypts it with SameEncryptionKey via
''' CClasses.CHexIt.getTheEncHex. LoginName and CSVFilePath are stored but not read by
''' GetEncryptedSD.
''' </summary>
Public Class clsSDEncryption
    Dim my_ErrorMsg As String
    Dim my_LoginName As String

    Dim my_EncryptionMethod As Int32
    Dim my_CSVFilePath As String
    Dim my_SameEncryptionKey As String

    Enum EncryptMethod
        NoEncryptio = 0
        SingleKey = 1
    End Enum

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    Public Property LoginName() As String
        Get
            Return my_LoginName
        End Get
        Set(ByVal value As String)
            my_LoginName = value
        End Set
    End Property

    Public Property EncryptionMethod() As EncryptMethod
        Get
            ' The enum is kept in an Int32 field. Values outside the enum, such as 2 or 3, can
            ' therefore be set and reach the numeric cases in GetEncryptedSD.
            Return my_EncryptionMethod
        End Get
        Set(ByVal value As EncryptMethod)
            my_EncryptionMethod = value
        End Set
    End Property

    Public Property CSVFilePath() As String
        Get
            Return my_CSVFilePath
        End Get
        Set(ByVal value As String)
            my_CSVFilePath = value
        End Set
    End Property

    Public Property SameEncryptionKey() As String
        Get
            Return my_SameEncryptionKey
        End Get
        Set(ByVal value As String)
            my_SameEncryptionKey = value
        End Set
    End Property

    Public Function GetEncryptedSD(ByVal SD As String) As String
        Dim ESD As String = ""

        Select Case my_EncryptionMethod
            Case EncryptMethod.NoEncryptio
                Return SD

            Case EncryptMethod.SingleKey
                ' SingleKey with no key set falls back to returning the input unchanged rather
                ' than failing.
                If String.IsNullOrEmpty(my_SameEncryptionKey) Then
                    Return SD
                End If

                Dim ESH As String = CClasses.CHexIt.getTheEncHex(SD, my_SameEncryptionKey)
                Return ESH

            Case 2
                Return SD

            Case 3
                Return SD
            ' Any other method value, such as 4 or -1, yields an empty string, not the input.
            Case Else
                Return ESD
        End Select
    End Function
End Class
