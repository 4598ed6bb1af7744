' A modal password prompt that is given the expected admin password when it is built. OK compares
' the trimmed entry with that password and closes the dialog with OK on a match, or shows a
' message and stays open on a mismatch. Cancel closes with Cancel. The on-screen input panel is
' switched on when the password box gets focus and off before either result is returned.
Namespace Valtatia.NexusMobilityAddon
Public Class frmAdminPass

  Public Sub New(ByVal strAdminPass As String)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

    m_strAdminPass = strAdminPass

  End Sub

  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

    ' Only leading and trailing spaces are ignored, so " 1234 " matches an expected "1234", but
    ' inner spaces still have to match.
    If txtPassword.Text.Trim = m_strAdminPass Then
      Me.InputPanel3.Enabled = False
      ' Setting DialogResult on a form shown with ShowDialog closes it and returns this value to
      ' the caller.
      Me.DialogResult = Windows.Forms.DialogResult.OK
    Else
      MessageBox.Show("Wrong password.")
      ' Leaves DialogResult unset, so the dialog stays open for another try.
      Exit Sub
    End If

  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.InputPanel3.Enabled = False
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  Private Sub frmAdminPass_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

    If e.KeyCode = Keys.Up Then
    End If

    If e.KeyCode = Keys.Down Then
    End If

    If e.KeyCode = Keys.Left Then
    End If

    If e.KeyCode = Keys.Right Then
    End If

    If e.KeyCode = Keys.Enter Then
    End If

  End Sub

  Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
    Me.InputPanel3.Enabled = True
  End Sub

  Private Sub frmAdminPass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub

  ''' <summary>
  ''' Set once by the constructor, and read only by btnOk_Click.
  ''' </summary>
  Private m_strAdminPass As String

End Class
End Namespace
