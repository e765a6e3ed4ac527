''' <summary>
''' Returns a random key made of 16 bytes from a cryptographic generator, Base64-encoded into 24
''' characters.
''' </summary>
Public Class Security
    Public Function GenerateUniqueKey() As String
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider()

        Dim keyBytes(15) As Byte
        rng.GetBytes(keyBytes)

        Return System.Convert.ToBase64String(keyBytes)
    End Function

End Class
