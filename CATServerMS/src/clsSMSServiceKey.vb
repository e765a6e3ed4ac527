''' <summary>
''' Checks an SMS key's layout against the company CAT key from settings. Once that CAT key passes
''' clsCATKey.Validate, the second dash must sit at the same index in both keys. The text after the
''' SMS key's second dash must also be numeric.
''' </summary>
Public Class clsSMSServiceKey
    Dim my_SMSKey As String = ""
    Dim my_ErrorMsg

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    Public Function ValidateKey(ByVal strKey As String) As Boolean
        my_ErrorMsg = ""
        Dim DashPos As Integer
        Dim DashPosKey As Integer
        Dim CATKeyStr As String = ""

        Dim aCATKey As New clsCATKey
        aCATKey.CATKey = clsGlobals.MySettings.CompanyCATKey
        If aCATKey.Validate Then
            CATKeyStr = aCATKey.CATKey
        Else
            my_ErrorMsg = aCATKey.ErrorMessage
            Return False
        End If

        DashPos = CATKeyStr.IndexOf("-")
        DashPos = CATKeyStr.IndexOf("-", DashPos + 1)
        DashPosKey = strKey.Trim.IndexOf("-")
        DashPosKey = strKey.Trim.IndexOf("-", DashPosKey + 1)

        ' Example: CAT key AB-CD-99 and SMS key XY-ZW-123 both have their second dash at index 5,
        ' so 123 is then checked as numeric.
        If DashPos <> DashPosKey Then
            my_ErrorMsg = "Mismatching Key parts. Please check your SMS Key."
            Return False
        End If
        Dim tNum As Integer = 0
        If Not IsNumeric(strKey.Trim.Substring(DashPosKey + 1)) Then
            my_ErrorMsg = "Wrong numeric part of key. Please check your SMS key."
            Return False
        End If

        Return True
    End Function
End Class
