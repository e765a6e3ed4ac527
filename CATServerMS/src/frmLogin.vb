''' <summary>
''' Collects an admin ID and password, stores them in shared AdminID and AdminPW, and reports the
''' result through LoginSucceeded. OK starts an admin session with those values, then replaces the
''' default AdminAuthLevel of 1 if the user record loads. Enter in the password box runs the same
''' path. Loading hides the main form and pushes this form to the front.
''' </summary>
Public Class frmLogin

    <System.Runtime.InteropServices.DllImport("user32", SetLastError:=True, _
    CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Public Shared Function SetForegroundWindow(ByVal hwnd As IntPtr) As Integer
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Dim usr As clsUser
        If (Len(Trim(User_Txt.Text)) = 0) Then
            MsgBox("Please enter a valid Admin ID name.", MsgBoxStyle.Exclamation, "Invalid ID")
            Exit Sub
        Else

            Dim sessionStarted As Boolean = False

            AdminID = Trim(User_Txt.Text)
            AdminPW = Trim(PW_Txt.Text)
            ' Default level, kept whenever the user lookup below fails or throws.
            AdminAuthLevel = 1
            ' Any exception from the session start counts as a failed login, so the password
            ' prompt shows instead.
            Try
                sessionStarted = StartAdminSession()
            Catch
                sessionStarted = False
            End Try
            If sessionStarted Then
                Try
                    usr = New clsUser
                    ' Lookup errors are swallowed: login still succeeds, only at the default
                    ' level.
                    If usr.GetUser(AdminID) Then
                        AdminAuthLevel = usr.UserAuthLevel
                    End If
                Catch
                End Try
                LoginSucceeded = True
                Call Me.Close()
            Else
                MsgBox("Invalid Password, try again!", MsgBoxStyle.Exclamation, "Login")
                PW_Txt.Focus()
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closing with False lets callers tell a cancel from a successful login.
        LoginSucceeded = False
        Call Me.Close()
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        Me.CenterToScreen()
        PW_Txt.Text = ""
        User_Txt.Text = ""
        User_Txt.Focus()
        My.Forms.frmMainForm.Hide()
        Me.BringToFront()
        Me.Focus()
    End Sub

    Private Sub PW_Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PW_Txt.KeyPress
        ' Character code 13 is Enter, which submits without clicking OK.
        If Asc(e.KeyChar) = 13 Then
            Call cmdOK_Click(sender, e)
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmLogin_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            SetForegroundWindow(Me.Handle)
        Catch ex As TypeLoadException
            ' No user32 outside Windows (no library, or no such entry point): the form activates itself.
            Me.Activate()
        End Try
    End Sub
End Class
