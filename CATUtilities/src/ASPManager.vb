Imports System.Net
Imports System.IO


''' <summary>
''' Calls a URL over HTTP for a caller and reduces the reply to a result string, keeping the latest
''' error text in ErrorMsg. Set CallingIP before calling ExecuteASP, because when the web service
''' names an API address, only a caller whose address matches it may proceed. ExecuteASP reads only
''' the first line of the response and uses clsGlobals to pull out its RC= and ERROR= fields.
''' </summary>
Public Class ASPManager
    Private my_ErrorMsg As String
    Private my_CallingIP As String

    Public Sub New()
        my_ErrorMsg = ""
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
            ' A zero-length address is stored as "UnKnown", so it can never match a non-empty
            ' CATAPIIP.
            If my_CallingIP.Length = 0 Then
                my_CallingIP = "UnKnown"
            End If
        End Set
    End Property

    Public Function ExecuteASP(ByVal thisURL As String, ByVal thisWebService As clsWebService) As String
        Dim ASPStream As Stream
        Dim lclReader As StreamReader
        Dim strLine As String
        Dim strRC As String
        Dim lclGlobals As New clsGlobals
        Dim strError As String
        my_ErrorMsg = ""

        ' An empty CATAPIIP turns the caller check off; otherwise the check is an exact string
        ' comparison with CallingIP.
        If thisWebService.CATAPIIP.Length > 0 Then
            If Not (thisWebService.CATAPIIP = my_CallingIP) Then
                my_ErrorMsg = "This IP is not authorized to send SMS. It is not the CATASAPIServer."
                Return "RC=1&ERROR=" & my_ErrorMsg
            End If
        End If

        Try
            Using localClient As New System.Net.WebClient()

                ' Open a stream 
                ASPStream = localClient.OpenRead(thisURL)

                ' Create a new stream reader.
                lclReader = New StreamReader(ASPStream)

                ' Read the first line of the response; the reader and the client are released
                ' even when the read fails.
                Using lclReader
                    strLine = lclReader.ReadLine()
                End Using
            End Using

            strRC = lclGlobals.GetVariable("RC=", strLine)
            ' Any RC other than "0" returns the raw first line unchanged, with its ERROR= value
            ' copied into ErrorMsg.
            If strRC <> "0" Then
                strError = lclGlobals.GetVariable("ERROR=", strLine)
                my_ErrorMsg = strError
                Return strLine
            Else
                ' Success is reduced to "&RC=0", and the rest of the line is dropped.
                Return "&RC=0"
            End If
        Catch ex As Exception
            Dim strMsg As String
            strMsg = ex.Message
            ' ErrorMsg and the return value hold the same "&RC=99" string, so callers can parse
            ' either one.
            my_ErrorMsg = "&RC=99&ERROR=Failed to exec ASP: " & thisURL & " . Reson: " & ex.Message
            Return my_ErrorMsg
        End Try


    End Function
End Class
