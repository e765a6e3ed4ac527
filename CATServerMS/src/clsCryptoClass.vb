Imports System.Security.Cryptography
Imports System.Text

Friend Class clsCryptoClass
    Dim currPW As String = "<DEFAULT_PASSWORD>"

    Dim m_ErrorMsg As String = ""
    Public ReadOnly Property ErrorMsg() As String
        Get
            Return m_ErrorMsg
        End Get
    End Property

    Public WriteOnly Property Password() As String
        Set(ByVal value As String)
            currPW = value
        End Set
    End Property

    Public Function EncryptTripleDES(ByVal sIn As String) As String
        Dim objDESencrypt As TripleDESCryptoServiceProvider 'create objects
        Dim objHashMD5 As MD5CryptoServiceProvider
        Dim bytesBuff As Byte()
        Dim returnvalue As String
        objDESencrypt = New TripleDESCryptoServiceProvider()
        objHashMD5 = New MD5CryptoServiceProvider()

        'compute size of sIn as 3 digit ASCII code
        returnvalue = "" & sIn.Length
        returnvalue = returnvalue.Length & returnvalue

        Try
            'get hash code of current password
            objDESencrypt.Key = objHashMD5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(currPW))
            objDESencrypt.Mode = CipherMode.ECB
            'create encryptor from this key with auto-generated Initialization Vector(iv)
            Dim objDESEnCrypter As ICryptoTransform = objDESencrypt.CreateEncryptor()
            'get input string as bytes
            bytesBuff = ASCIIEncoding.ASCII.GetBytes(sIn)
            'transform and return input string as encrypted Base64 text
            returnvalue = returnvalue & Convert.ToBase64String(objDESEnCrypter.TransformFinalBlock(bytesBuff, 0, bytesBuff.Length))

            Return returnvalue
        Catch ex As Exception
            m_ErrorMsg = ex.Message
            Return ""
        End Try
    End Function

    Public Function DecryptTripleDES(ByVal sOut As String) As String
        Dim objDESencrypt As TripleDESCryptoServiceProvider 'create objects
        Dim objHashMD5 As MD5CryptoServiceProvider
        Dim bytesBuff As Byte()
        Dim myString As String
        Dim mysize As Integer
        objDESencrypt = New TripleDESCryptoServiceProvider()
        objHashMD5 = New MD5CryptoServiceProvider()

        myString = Mid(sOut, Val(Mid(sOut, 1, 1)) + 2)
        mysize = Val(Mid(sOut, 2, Val(Mid(sOut, 1, 1))))

        Try
            'get hash code of current password
            objDESencrypt.Key = objHashMD5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(currPW))
            objDESencrypt.Mode = CipherMode.ECB
            'create decryptor from this key with auto-generated Initialization Vector(iv)
            Dim objDESDeCrypter As ICryptoTransform = objDESencrypt.CreateDecryptor()
            'get input myString as bytes
            bytesBuff = Convert.FromBase64String(myString)
            'transform and return input string as ASCII string
            Return Encoding.ASCII.GetString(objDESDeCrypter.TransformFinalBlock(bytesBuff, 0, bytesBuff.Length), 0, mysize)
        Catch ex As Exception
            m_ErrorMsg = ex.Message
            Return ""

        End Try
    End Function
End Class
