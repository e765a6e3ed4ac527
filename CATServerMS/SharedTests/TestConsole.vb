Imports CATServerMS

''' <summary>
''' What the console's test projects share besides the database (linked into each): the console's settings, the stand-ins'
''' message folders, and a UI thread on which the screens run while a timer there answers their dialogs.
''' </summary>
Public Module TestConsole
    Private Failure As Exception

    ''' <summary>The console's settings object (clsGlobals.MySettings).</summary>
    Public Function Settings() As Object
        Return GetType(clsGlobals).GetField("MySettings", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
    End Function

    ''' <summary>A value of the settings key; Nothing when it or the key is missing.</summary>
    Public Function Setting(ByVal name As String) As Object
        Return Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\SyvaVex\Settings", name, Nothing)
    End Function

    ''' <summary>
    ''' Starts a timer on this thread that answers the program's dialogs: the welcome form's Continue; a message box with the
    ''' first of answers that it offers (else its first button), its text kept in messages; each other modal form, once each
    ''' time it is shown, to dialog (a failure there closes the form and is raised by OnUI).
    ''' </summary>
    Public Function Answerer(ByVal messages As List(Of String), ByVal answers As List(Of String), ByVal dialog As Action(Of Form)) As Timer
        Dim seen As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 150}
        AddHandler timer.Tick,
            Sub()
                seen.RemoveWhere(Function(f) Not f.Visible)
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name = "frmWelcomeForm" Then
                        Find(Of Button)(f, "Continue_PB").PerformClick()
                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                        messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                        Dim buttons As List(Of Button) = f.Controls.OfType(Of Button)().ToList()
                        Call If(buttons.FirstOrDefault(Function(b) answers.Contains(b.Text.Replace("&", ""))), buttons(0)).PerformClick()
                    ElseIf f.Modal AndAlso dialog IsNot Nothing AndAlso seen.Add(f) Then
                        Try
                            dialog(f)
                        Catch ex As Exception
                            Failure = If(Failure, ex)
                            f.Close()
                        End Try
                    End If
                Next
            End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>Runs body on an STA thread of its own with the answerer; a failure is raised on the caller's thread.</summary>
    Public Sub OnUI(ByVal body As Action(Of List(Of String), List(Of String)), Optional ByVal dialog As Action(Of Form) = Nothing)
        Failure = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim messages As New List(Of String), answers As New List(Of String)
                Dim timer As Timer = Answerer(messages, answers, dialog)
                Try
                    body(messages, answers)
                Catch ex As Exception
                    Failure = If(Failure, ex)
                Finally
                    timer.Stop()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                        f.Dispose()
                    Next
                End Try
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message, Failure)
    End Sub

    ''' <summary>A screen (user control) of the console in a shown window, as the main form's panel holds it; loaded.</summary>
    Public Function Host(ByVal screen As Control) As Control
        Dim f As New Form With {.Size = New Drawing.Size(1200, 900)}
        f.Controls.Add(screen)
        f.Show()
        Pump()
        Return screen
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub
End Module
