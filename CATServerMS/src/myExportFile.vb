''' <summary>
''' Lets the user choose a CSV path, export the current report query to it, and then open the
''' result. The file picker fills FN_Txt, and both the export and open handlers read their path from
''' that box. The open button is only made visible after an export call returns True. On Unix,
''' opening goes through xdg-open instead of the shell. The form label names CurrExportTable, while
''' the default file name comes from CurrSelectionTable.
''' </summary>
Public Class myExportFile

    Private Sub SelectFile_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectFile_PB.Click
        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.FileName = CurrSelectionTable & ".csv"
        OpenFileDialog1.Filter = "CSV files (*.CSV)|*.CSV|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        ' CheckFileExists is False, so a new, not yet existing file name can be chosen as the
        ' output.
        OpenFileDialog1.CheckFileExists = False

        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            FN_Txt.Text = OpenFileDialog1.FileName
        End If

    End Sub

    Private Sub Export_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Export_PB.Click
        Dim tmperr As Boolean

        ' Only an empty box is rejected here; the path itself is not checked before the export.
        If FN_Txt.Text.Length = 0 Then
            MsgBox("Please select an Output file.", MsgBoxStyle.Exclamation, "Missing Output File name")
            Exit Sub
        End If

        ' CurrReportSQL and the chosen path go to ExportToFile; a True result reveals OpenFile_PB,
        ' and any other result leaves it as it was.
        tmperr = ExportToFile(CurrReportSQL, FN_Txt.Text, "", True, """")
        If tmperr Then
            OpenFile_PB.Visible = True
        End If
    End Sub

    Private Sub OpenFile_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFile_PB.Click
        Dim ProcessInstance As New Diagnostics.Process

        Try

            ProcessInstance.StartInfo.FileName = FN_Txt.Text
            ProcessInstance.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ProcessInstance.StartInfo.UseShellExecute = True
            ' Mono on Linux runs the document itself (Access denied) instead of its program: xdg-open opens it there.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' The path is quoted so that a name with spaces reaches xdg-open as a single
                ' argument.
                ProcessInstance.StartInfo.Arguments = """" & FN_Txt.Text & """"
                ProcessInstance.StartInfo.FileName = "xdg-open"
            End If
            ProcessInstance.Start()
        Catch ex As Exception
            ' A failure to start is reported with the path and the exception text and is not
            ' rethrown.
            MsgBox("Unable to open file:" & vbCrLf & FN_Txt.Text & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Open File")
        End Try
    End Sub

    Private Sub myExportFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = "Exporting " & CurrExportTable
    End Sub
    Public Sub Locate()
        ' Shown modally, so Locate returns only after the filter form closes.
        Dim GF As New frmDataFilterForm
        GF.ShowDialog()
    End Sub
End Class
