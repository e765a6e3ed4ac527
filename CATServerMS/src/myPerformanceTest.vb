' Times a batch of OTP logon checks: loading fills the test-type dropdown, and the start button
' runs the test, logging each result newest-first and showing elapsed seconds. verifyOTP looks up
' the user through SCV, then returns the result code of SCV.CheckLogon, using the default password
' from MySettings.
Imports CATServerMS.clsGlobals
Imports System.ServiceProcess
Imports System.DirectoryServices
Imports System.Data.SqlClient

Public Class myPerformanceTest

    Private Sub StartTest_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartTest_PB.Click
        ' Disabled during the run so a click handled by DoEvents can't restart the test partway
        ' through.
        StartTest_PB.Enabled = False
        StartTime_Txt.Text = Now()
        Log_Lst.Items.Clear()
        Dim sUser As String
        Dim sOtp As String

        Select Case TestType_PD.SelectedIndex
            ' An index of -1 (nothing selected) runs the same test as index 0.
            Case -1, 0 ' Only one option available
                sOtp = "123456"

                For i As Integer = 1 To 1000
                    sUser = "root"
                    Log_Lst.Items.Insert(0, Now & ": Login=" & sUser & " OTP: " & sOtp & " rc: " & GetErrorString(verifyOTP(sUser, sOtp)))
                Next

                FinishTime_Txt.Text = Now()
                ' Whole seconds between the two textbox timestamps.
                Duration_Txt.Text = DateDiff(DateInterval.Second, CDate(StartTime_Txt.Text), CDate(FinishTime_Txt.Text))
        End Select
        StartTest_PB.Enabled = True

    End Sub

    Private Sub myPerformanceTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TestType_PD.Items.Clear()
        TestType_PD.Items.Add("1000 OTPs for non existant random users")

    End Sub

    Public Function verifyOTP(ByVal TUser As String, ByVal TOTP As String) As Integer
        Dim nRes As Integer
        Dim oUser As Object = Nothing

        Try
            nRes = SCV.GetUser(TUser, oUser)

            Application.DoEvents()
            nRes = SCV.CheckLogon(TUser, MySettings.DefaultPassword, TOTP, "Admin Testing OTP", "LocalHost")
            Return nRes
        Catch ex As Exception

        End Try

    End Function

End Class
