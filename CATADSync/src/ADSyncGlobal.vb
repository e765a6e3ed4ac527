Imports System.IO

''' <summary>
''' The service's shared state: the registry settings, the OTP engine's validator and admin session, and the
''' sync log that the monitor opens at ADLogPath.
''' </summary>
Friend Module ADSyncGlobal

    Public MySettings As New cAppRegistry
    Public SCV As CATSERVERDLL2Lib.Validator
    Public globaladms As CATSERVERDLL2Lib.AdminSession
    Private Utils As New CATUtilities.clsGlobals
    Private LogLock As New Object

    ''' <summary>
    ''' Opens the admin session that CreateUser takes, with the console's administrator ID and password saved
    ''' under AD123 and AD456 (ADID, ADpw) and the administrator's current OTP, as the web service opens its own.
    ''' </summary>
    Public Function StartAdminSession() As Boolean
        Try
            Dim adm As Object = Nothing
            If SCV.GetUser(MySettings.ADID, adm) <> 0 Then Return False
            Return SCV.OpenAdminSession(MySettings.ADID, MySettings.ADpw, adm.OTP, globaladms) = 0
        Catch ex As Exception
            AddToLog("Admin Session error: " & ex.Message, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends a line to the log file at ADLogPath when ADCreatLog is set. A line flagged as extended is
    ''' written only when ADExtendedLog is set too.
    ''' </summary>
    Public Sub AddToLog(ByVal msg As String, Optional ByVal ExtendedOnly As Boolean = False)
        If MySettings Is Nothing Then Exit Sub
        If Not MySettings.ADCreatLog Or MySettings.ADLogPath.Length = 0 Then Exit Sub
        If ExtendedOnly And Not MySettings.ADExtendedLog Then Exit Sub
        Try
            SyncLock LogLock
                File.AppendAllText(MySettings.ADLogPath, Now & " " & msg & vbCrLf)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetErrorString(ByVal rc As Integer) As String
        Return Utils.GetErrorString(rc)
    End Function

    Public Function CreateRandomString(ByVal length As Integer) As String
        Return Utils.CreateRandomString(length)
    End Function

    Public Function ConvBit(ByVal value As Boolean) As String
        Return Utils.ConvBit(value)
    End Function

End Module
