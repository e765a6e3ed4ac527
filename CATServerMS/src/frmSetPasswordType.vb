Public Class frmSetPasswordType

    ''' <summary>
    ''' The text is editable, so any typed value is stored.
    ''' </summary>
    Private Sub pbSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSet.Click

        ' Set the global variable and exit:
        CATServerMS.clsGlobals.SelectedPasswordType = Me.pdPasswordType.Text

        ' Close the form:
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears any value left from an earlier showing.
    ''' </summary>
    Private Sub frmSetPasswordType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialize the global variable:
        CATServerMS.clsGlobals.SelectedPasswordType = ""

    End Sub
End Class
