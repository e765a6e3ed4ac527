Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts and decrypts ASCII strings with TripleDES in ECB mode, keyed by the MD5 hash of the
''' current password, which the Password property may replace before either call. Encrypted output
''' is a plaintext-length header followed by Base64 ciphertext, and decryption reads that header to
''' trim the result. Both methods return "" on failure and store the exception message in ErrorMsg,
''' which a later success does not clear.
''' </summary>
Public Class clsCryptoClass
    Private currPW As String = "YOUR_ENCRYPTION_PASSWORD"
    Private m_ErrorMsg As String = ""

    Public ReadOnly Property ErrorMsg() As String
        Get
            Return m_ErrorMsg
        End Get
    End Property

    Public WriteOnly Property Password() As String
        Set(ByVal Value As String)
            currPW = Value
        End Set
    End Property

    Public Function EncryptTripleDES(ByVal sIn As String) As String
        Dim Des As New TripleDESCryptoServiceProvider
        Dim sOut As String
        Dim lclmd5 As New MD5CryptoServiceProvider
        Dim strLen As String = ""
        'prefix with length
        Dim iLen As Integer = sIn.Length
        strLen = strLen & CStr(iLen)
        Dim iLen2 As Integer = strLen.Length
        ' For a 12-character input, strLen is "12", and its own length 2 is prefixed, so the
        ' header is "212".
        strLen = iLen2 & strLen

        Try
            ' MD5 yields 16 bytes, which is a two-key TripleDES key; DecryptTripleDES must derive
            ' the key the same way for a round trip to work.
            Des.Key = lclmd5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(currPW))
            Des.Mode = CipherMode.ECB

            Dim desencrypter As ICryptoTransform = Des.CreateEncryptor
            ' ASCII encoding replaces any non-ASCII character with '?', so such text does not
            ' survive a round trip.
            Dim buffer As Byte() = ASCIIEncoding.ASCII.GetBytes(sIn)
            sOut = strLen & Convert.ToBase64String(desencrypter.TransformFinalBlock(buffer, 0, buffer.Length))
        Catch ex As Exception
            m_ErrorMsg = ex.Message
            sOut = ""
        End Try
        Return sOut

    End Function

    Public Function DecryptTripleDES(ByVal sOut As String) As String
        Dim Des As New TripleDESCryptoServiceProvider
        Dim sIn As String
        Dim lclmd5 As New MD5CryptoServiceProvider
        Dim sTemp As String
        'first do the string length
        '1st digit holds the length of string length
        Dim iLenLength As Integer = Val(Mid(sOut, 1, 1))
        ' For the header "212", iLenLength is 2 and iLen is 12, and because Mid is 1-based the
        ' ciphertext starts at position 4.
        Dim iLen As Integer = Val(Mid(sOut, 2, iLenLength))
        sTemp = Mid(sOut, iLenLength + 2)
        Try
            Des.Key = lclmd5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(currPW))
            Des.Mode = CipherMode.ECB
            Dim desdencrypter As ICryptoTransform = Des.CreateDecryptor
            Dim buffer As Byte() = Convert.FromBase64String(sTemp)
            ' The decrypted bytes are cut to iLen characters; a header longer than the decrypted
            ' data throws, and the method returns "".
            sIn = ASCIIEncoding.ASCII.GetString( _
                       desdencrypter.TransformFinalBlock( _
                           buffer, 0, buffer.Length), 0, iLen)

        Catch ex As Exception
            m_ErrorMsg = ex.Message
            sIn = ""
        End Try
        Return sIn
    End Function

End Class
