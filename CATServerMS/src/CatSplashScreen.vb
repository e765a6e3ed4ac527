Public NotInheritable Class CatSplashScreen

    Private Sub CatSplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set up the dialog text at runtime according to the application's assembly information.

        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        Copyright.Text = "Copyright © Northwind Systems Ltd. All rights resereved."

        ' A non-empty company key puts the system type before the product name.
        If clsGlobals.MySettings.CompanyCATKey <> "" Then
            Copyright.Text = Copyright.Text & vbCrLf & clsGlobals.MySettings.SystemType & "CAT Management System  Version " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductVersion
        Else
            Copyright.Text = Copyright.Text & vbCrLf & "CAT Management System  Version " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductVersion
        End If

    End Sub

    Public Sub CloseMe()
        Me.Close()
    End Sub

End Class
