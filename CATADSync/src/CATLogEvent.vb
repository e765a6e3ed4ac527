Imports System.Data.Odbc
''' <summary>
''' Adds a row to the eventlog table over ODBC, using the DSN from global settings. Set UserID
''' first, since it defaults to -1 and is written as-is, then call AddEvent once per message. Every
''' instance keeps one connection, which is opened and closed inside each call. When an insert
''' fails, the message goes to the global log and is also kept in my_Error, which AddEvent clears at
''' the start of each call.
''' </summary>
Public Class CATLogEvent
    Dim connectionString As String = "DSN=" & ADSyncGlobal.MySettings.DefDSN
    Dim conn As New OdbcConnection(connectionString)

    Dim my_Error As String = ""
    Dim my_UserID As Long = -1
    Dim my_LoginName As String = ""


    Property UserID() As Long
        Get
            Return my_UserID

        End Get
        Set(ByVal val As Long)
            my_UserID = val

        End Set
    End Property

    Property LoginName() As String
        Get
            Return my_LoginName
        End Get
        Set(ByVal val As String)
            my_LoginName = val
        End Set
    End Property

    Sub AddEvent(ByVal eventMess As String)
        my_Error = ""
        Dim sql As String
        Dim command As OdbcCommand = Nothing

        Try
            ' ODBC binds the ? placeholders by position, so the parameters must be added in column
            ' order; their names are not used for matching.
            sql = "INSERT INTO eventlog (EventID,UserID,Description) Values (8, ?, ?)"

            command = New OdbcCommand(sql)
            command.Parameters.AddWithValue("UserID", my_UserID)
            command.Parameters.AddWithValue("Description", eventMess)
            command.Connection = conn
            conn.Open()
            command.ExecuteNonQuery()
            command.Connection.Close()

        Catch ex As Exception
            ADSyncGlobal.AddToLog("Could not update EventsLog with message: " & eventMess & " for: " & my_UserID & " err: " & ex.Message, False)

            my_Error = "Could not update EventsLog with message" & eventMess & " for userid: " & my_UserID & " err: " & ex.Message
        Finally
            If command IsNot Nothing Then command.Dispose()
            ' The Finally block closes the connection after failures as well, so the next AddEvent
            ' can open it again.
            conn.Close()
        End Try

    End Sub

End Class
