Imports System.IO

''' <summary>
''' Plain holder for one client entry, written out by ClientCollection.Update.
''' </summary>
Public Class clsClient
    Private ms_Address As String
    Private ms_Secret As String
    Private ms_Shortname As String
    Private ms_NasType As String
    Private ms_Login As String
    Private ms_Password As String

    Public Property Address() As String
        Get
            Return Me.ms_Address
        End Get
        Set(ByVal Value As String)
            Me.ms_Address = Value
        End Set
    End Property

    Public Property Secret() As String
        Get
            Return Me.ms_Secret
        End Get
        Set(ByVal Value As String)
            Me.ms_Secret = Value
        End Set
    End Property

    Public Property Shortname() As String
        Get
            Return Me.ms_Shortname
        End Get
        Set(ByVal Value As String)
            Me.ms_Shortname = Value
        End Set
    End Property

    Public Property NasType() As String
        Get
            Return Me.ms_NasType
        End Get
        Set(ByVal Value As String)
            Me.ms_NasType = Value
        End Set
    End Property

    Public Property Login() As String
        Get
            Return Me.ms_Login
        End Get
        Set(ByVal Value As String)
            Me.ms_Login = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return Me.ms_Password
        End Get
        Set(ByVal Value As String)
            Me.ms_Password = Value
        End Set
    End Property
End Class

''' <summary>
''' Add and Remove change only the in-memory list; Update must be called to rewrite the file given
''' at construction.
''' </summary>
Public Class ClientCollection
    Inherits CollectionBase

    Private mo_File As FileInfo

    Public Sub New(ByVal File As FileInfo)
        Me.mo_File = File
    End Sub

    ''' <summary>
    ''' Returns the new entry's zero-based index; there is no check for an entry with the same
    ''' Address.
    ''' </summary>
    Public Function Add(ByVal Client As clsClient) As Integer
        Return Me.List.Add(Client)
    End Function

    ''' <summary>
    ''' Matches by Address, not by reference, and removes only the first stored entry with that
    ''' Address.
    ''' </summary>
    Public Sub Remove(ByVal Client As clsClient)
        Dim loClient As clsClient
        For Each loClient In Me.List
            If loClient.Address = Client.Address Then
                ' Exiting at once matters: continuing the For Each over the changed list would
                ' throw.
                Me.List.Remove(loClient)
                Exit Sub
            End If
        Next
    End Sub

    Public Sub Update()
        ' The backup is made only when none exists, so it keeps the file as it was before the
        ' first Update; the file must exist then, or CopyTo throws.
        If Not File.Exists(Me.mo_File.FullName & ".backup") Then
            Me.mo_File.CopyTo(Me.mo_File.FullName & ".backup")
        End If
        Dim loWriter As StreamWriter = Nothing

        Try

            ' CreateText truncates the file, so a failed write leaves only the blocks already
            ' written.
            loWriter = mo_File.CreateText
            Dim loClient As clsClient
            ' Each entry becomes one brace-delimited block, in list order; file content not
            ' represented by an entry is lost.
            For Each loClient In Me.List
                loWriter.Write("client ")
                loWriter.Write(loClient.Address)
                loWriter.WriteLine(" {")

                If loClient.Shortname = "" Then
                    loWriter.Write("#")
                End If
                loWriter.Write(vbTab & "shortname" & vbTab)
                loWriter.WriteLine(" = " & loClient.Shortname)

                If loClient.Secret = "" Then
                    loWriter.Write("#")
                End If
                loWriter.Write(vbTab & "secret" & vbTab & vbTab)
                loWriter.WriteLine(" = " & loClient.Secret)

                If loClient.NasType = "" Then
                    loWriter.Write("#")
                End If
                loWriter.Write(vbTab & "nastype" & vbTab & vbTab)
                loWriter.WriteLine(" = " & loClient.NasType)

                If loClient.Login = "" Then
                    loWriter.Write("#")
                End If
                loWriter.Write(vbTab & "login" & vbTab & vbTab)
                loWriter.WriteLine(" = " & loClient.Login)

                If loClient.Password = "" Then
                    loWriter.Write("#")
                End If
                loWriter.Write(vbTab & "password" & vbTab)
                loWriter.WriteLine(" = " & loClient.Password)
                loWriter.WriteLine("}")
            Next
        Finally
            ' Closing flushes the buffer and releases the file even when a write throws.
            If loWriter Is Nothing = False Then
                loWriter.Close()
            End If
            loWriter = Nothing
        End Try
    End Sub

End Class
