Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Start-up dialog. Sub Main opens the main menu only when it returns OK; Exit returns Cancel, which
''' ends the program.
''' </summary>
Public Class frmSplashScreen

    Private Sub frmSplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Display assembly application name and version on the form
        Me.lblAppTitle.Text = g_strAssemblyAppName
        Me.lblVersion.Text = g_strAssemblyVersion
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
End Namespace
