' Main menu form that shows the application name and version, then opens each work screen as a
' modal dialog that is disposed when it closes. Settings open only after an admin password check
' succeeds. Exit asks for confirmation and releases the scanner before ending the application.
Namespace Valtatia.NexusMobilityAddon
Public Class frmMainMenu

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Display assembly application name and version on the form
        Me.lblAppTitle.Text = g_strAssemblyAppName
        Me.lblVersion.Text = g_strAssemblyVersion
        ' Disabling the input panel keeps the on-screen keyboard hidden while the menu is shown.
        InputPanel1.Enabled = False

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Dim dlgResult As DialogResult

        'Confirmation to exit the application
        dlgResult = MessageBox.Show("Are you sure you want to exit?", "Exiting...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If dlgResult = DialogResult.Yes Then
            ' The scanner is released before the application ends; a No answer leaves everything
            ' running.
            Call clsIntermec.DisposeScanner()
            Application.Exit()
        End If
    End Sub

    Private Sub btnSalesOrdersPicking_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalesOrdersPicking.Click
        ' ShowDialog blocks the menu until the screen closes, and the Using block then disposes
        ' it; the other menu buttons follow the same pattern.
        Using frmSalesOrderSearch As New frmSOSearch
            frmSalesOrderSearch.ShowDialog()
        End Using
    End Sub

    Private Sub btnPOGoodsReceived_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPOGoodsReceived.Click
        Using frmPurchaseOrderSearch As New frmPOSearch
            frmPurchaseOrderSearch.ShowDialog()
        End Using
    End Sub

    Private Sub btnStockAdjustment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStockAdjustment.Click
        Using frmStockAdjust As New frmStockAdjustment
            frmStockAdjust.ShowDialog()
        End Using
    End Sub

    Private Sub btnProductLookup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProductLookup.Click
        Using frmProductInfo As New frmProductSearch(False)
            frmProductInfo.ShowDialog()
        End Using
    End Sub

    Private Sub btnStocktake_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStocktake.Click
        Using fStockTake As New frmStocktakeSearch
            fStockTake.ShowDialog()
        End Using
    End Sub

    Private Sub btnSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSettings.Click
        ' The stored admin password is handed to the password dialog, and only an OK result opens
        ' Settings; any other result simply returns.
        Using frmAdmin As New frmAdminPass(g_AppSettings.AdminPassword)
            Select Case frmAdmin.ShowDialog
                Case DialogResult.OK
                    Using frmSettings As New frmSettings
                        frmSettings.ShowDialog()
                    End Using
            End Select
        End Using

        ' This runs on both paths, so the keyboard is hidden again whether or not Settings was
        ' opened.
        InputPanel1.Enabled = False

    End Sub
End Class
End Namespace
