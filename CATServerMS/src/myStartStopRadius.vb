' Starts and stops the CATRadiusAuthServer Windows service from a form, either as the installed
' service or by launching the service's own executable with a debug argument. The load handler and
' every start or stop path finish with IsRadiusRunning, which reads the service status and sets
' the button label. The click handler then uses that label to choose between starting and
' stopping. prDebug keeps the debug process between calls so that a later stop or normal start can
' end it. Each start path first stops the running service and any debug process.
Imports System.Diagnostics.Process
Imports Microsoft.Win32
Imports System.ServiceProcess


Public Class myStartStopRadius

    ''' <summary>
    ''' Nothing unless a debug launch happened; stopDebugMode kills, disposes and clears it.
    ''' </summary>
    Private prDebug As Diagnostics.Process

    Private Sub myStartStopRadius_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = "To start/Stop the Radius Server please press the Button."
        pdStartMode.SelectedIndex = 0
        IsRadiusRunning()
    End Sub

    Private Sub StartStop_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbStartStop.Click


        ' The timestamp is saved and shown before the action runs, so it updates even when the
        ' start or stop fails.
        clsGlobals.MySettings.RadiusLastSS = Now
        txtRadiusLastSS.Text = Now
        ' The label holds the state: IsRadiusRunning puts "Stop" in it only when Radius counts as
        ' running, so any other label means start.
        If pbStartStop.Text.IndexOf("Stop") < 0 Then
            'start radius server in selected mode...
            Try
                Select Case pdStartMode.SelectedIndex
                    Case 0
                        startCATRadiusInNormalMode()
                    Case 1
                        startCATRadiusInDebugMode()
                    Case Else
                        ' An index other than 0 or 1 does nothing, though the timestamp above has
                        ' already changed.
                        Exit Sub
                End Select


            Catch ex As Exception
                clsGlobals.AddToLog("Problem trying to Start Radius. Err: " & ex.Message, "DEBUG")
                MsgBox("Problem trying to Start Radius. Err: " & ex.Message, MsgBoxStyle.Critical, "START STOP RADIUS")
            End Try


        Else
            'stop radius server...
            Try
                stopCATRadius()
            Catch ex As Exception
                clsGlobals.AddToLog("Problem trying to Stop Radius. Err: " & ex.Message, "DEBUG")
                MsgBox("Problem trying to Stop Radius. Err: " & ex.Message, MsgBoxStyle.Critical, "START STOP RADIUS")
            End Try


        End If

    End Sub

    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' isRunning forces the running display when the service status cannot show it, as in debug
    ''' mode. Otherwise the Stopped branch also resets the mode choice to the first entry and
    ''' restores the last start/stop time from settings.
    ''' </summary>
    Private Function IsRadiusRunning(Optional ByVal isRunning As Boolean = False) As Boolean
        Using mySC As New System.ServiceProcess.ServiceController()

        mySC.ServiceName = "CATRadiusAuthServer"
        txtRadiusLastSS.Text = clsGlobals.MySettings.RadiusLastSS

        If mySC.Status = ServiceProcess.ServiceControllerStatus.Running Or isRunning Then
            pbStartStop.Text = "Stop Radius"
            pdStartMode.Visible = False
            Return True
        Else
            pbStartStop.Text = "Start Radius"
            pdStartMode.Visible = True
            pdStartMode.SelectedIndex = 0
            Return False
        End If
        End Using

    End Function

    Public Sub stopDebugMode()

        Try
            ' Kill can throw if the process has already exited; the error is swallowed so the
            ' disposal below still clears the field.
            If Not IsNothing(prDebug) Then prDebug.Kill()
        Catch ex As Exception
            'Do nothing
        End Try
        If Not IsNothing(prDebug) Then
            prDebug.Dispose()
            prDebug = Nothing
        End If

    End Sub

    Private Sub startCATRadiusInNormalMode()

        stopDebugMode()

        'First stop the sevice if it is currently running...
        Dim svcController As ServiceController = New System.ServiceProcess.ServiceController()
        svcController.ServiceName = "CATRadiusAuthServer"
        If svcController.Status = ServiceProcess.ServiceControllerStatus.Running Then
            Try
                ' 1000000 ms is 1000 seconds, about 16.7 minutes; if the status is not reached by
                ' then, WaitForStatus throws and the catch below reports it.
                Dim ts As TimeSpan = TimeSpan.FromMilliseconds(1000000)
                svcController.Stop()
                svcController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, ts)
            Catch ex As Exception
                MessageBox.Show("Could not stop the currently running CAT Radius process: " & ex.Message)
            End Try
        End If

        ' The start is attempted even if the stop above failed, using the same controller before
        ' it is disposed.
        Try
            Dim ts1 As TimeSpan = TimeSpan.FromMilliseconds(1000000)
            svcController.Start()
            svcController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, ts1)
        Catch ex As Exception
            MessageBox.Show("Could not start the CAT Radius process: " & ex.Message)
        End Try
        svcController.Dispose()

        ' Refreshes the button and mode list from the service's new status.
        IsRadiusRunning()

    End Sub


    Private Sub stopCATRadius()
        Dim svcController As ServiceController = New System.ServiceProcess.ServiceController()
        svcController.ServiceName = "CATRadiusAuthServer"
        If svcController.Status = ServiceProcess.ServiceControllerStatus.Running Then
            Try
                Dim ts As TimeSpan = TimeSpan.FromMilliseconds(1000000)
                svcController.Stop()
                svcController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, ts)
            Catch ex As Exception
                MessageBox.Show("Could not stop the currently running CAT Radius process: " & ex.Message)
            End Try
        End If

        svcController.Dispose()
        ' A debug instance runs outside the service, so stopping the service alone would leave it
        ' running.
        stopDebugMode()

        IsRadiusRunning()

    End Sub

    Private Sub startCATRadiusInDebugMode()
        Dim svcController As ServiceController = New System.ServiceProcess.ServiceController()
        svcController.ServiceName = "CATRadiusAuthServer"
        If svcController.Status = ServiceProcess.ServiceControllerStatus.Running Then
            Try
                Dim ts As TimeSpan = TimeSpan.FromMilliseconds(1000000)
                svcController.Stop()
                svcController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, ts)
            Catch ex As Exception
                MessageBox.Show("Could not stop the currently running CAT Radius process: " & ex.Message)
            End Try
        End If
        svcController.Dispose()
        stopDebugMode()
        Dim started As Boolean = False

        Try
            Dim scKey As RegistryKey
            Dim scPath As String

            ' OpenSubKey returns Nothing when the key is missing, so GetValue then throws and the
            ' outer catch shows the message.
            scKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\CATRADIUSAuthServer")
            ' A missing ImagePath yields an empty string, so nothing is launched and started stays
            ' False.
            scPath = scKey.GetValue("ImagePath", "")
            scKey.Close()
            If scPath.Length > 0 Then
                Try
                    prDebug = New Diagnostics.Process
                    prDebug.StartInfo.FileName = scPath
                    prDebug.StartInfo.Arguments = "mode=debug"
                    ' Start returns True only when a new process began; the service has already
                    ' been stopped above so both do not run at once.
                    started = prDebug.Start()
                Catch ex As Exception
                    MessageBox.Show("Failed to start CAT Radius in debug mode: " & ex.Message)
                End Try
            End If

        Catch ex As Exception
            MessageBox.Show("Could not start the CAT Radius in debug mode: " & ex.Message)
        End Try
        ' The debug executable runs outside the service, so the service status is not Running;
        ' passing True when the debug process started still shows the Stop state.
        IsRadiusRunning(started)
    End Sub


End Class
