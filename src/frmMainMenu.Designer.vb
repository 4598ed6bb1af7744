Namespace Valtatia.NexusMobilityAddon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblVersion = New System.Windows.Forms.Label
        Me.btnProductLookup = New System.Windows.Forms.Button
        Me.lblAppTitle = New System.Windows.Forms.Label
        Me.btnPOGoodsReceived = New System.Windows.Forms.Button
        Me.btnStockAdjustment = New System.Windows.Forms.Button
        Me.btnSalesOrdersPicking = New System.Windows.Forms.Button
        Me.btnStocktake = New System.Windows.Forms.Button
        Me.btnSettings = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblVersion.Location = New System.Drawing.Point(2, 51)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(238, 24)
        Me.lblVersion.Text = "Version: 1.0.0.1"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnProductLookup
        '
        Me.btnProductLookup.Location = New System.Drawing.Point(6, 198)
        Me.btnProductLookup.Name = "btnProductLookup"
        Me.btnProductLookup.Size = New System.Drawing.Size(228, 34)
        Me.btnProductLookup.TabIndex = 6
        Me.btnProductLookup.Text = "Product Lookup"
        '
        'lblAppTitle
        '
        Me.lblAppTitle.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblAppTitle.Location = New System.Drawing.Point(2, 3)
        Me.lblAppTitle.Name = "lblAppTitle"
        Me.lblAppTitle.Size = New System.Drawing.Size(238, 48)
        Me.lblAppTitle.Text = "Nexus Warehouse Mobility Addon"
        Me.lblAppTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPOGoodsReceived
        '
        Me.btnPOGoodsReceived.Location = New System.Drawing.Point(6, 118)
        Me.btnPOGoodsReceived.Name = "btnPOGoodsReceived"
        Me.btnPOGoodsReceived.Size = New System.Drawing.Size(228, 34)
        Me.btnPOGoodsReceived.TabIndex = 10
        Me.btnPOGoodsReceived.Text = "PO Goods Received"
        '
        'btnStockAdjustment
        '
        Me.btnStockAdjustment.Location = New System.Drawing.Point(6, 158)
        Me.btnStockAdjustment.Name = "btnStockAdjustment"
        Me.btnStockAdjustment.Size = New System.Drawing.Size(228, 34)
        Me.btnStockAdjustment.TabIndex = 11
        Me.btnStockAdjustment.Text = "Stock Adjustment"
        '
        'btnSalesOrdersPicking
        '
        Me.btnSalesOrdersPicking.Location = New System.Drawing.Point(6, 78)
        Me.btnSalesOrdersPicking.Name = "btnSalesOrdersPicking"
        Me.btnSalesOrdersPicking.Size = New System.Drawing.Size(228, 34)
        Me.btnSalesOrdersPicking.TabIndex = 12
        Me.btnSalesOrdersPicking.Text = "Sales Order Picking"
        '
        'btnStocktake
        '
        Me.btnStocktake.Location = New System.Drawing.Point(6, 238)
        Me.btnStocktake.Name = "btnStocktake"
        Me.btnStocktake.Size = New System.Drawing.Size(228, 34)
        Me.btnStocktake.TabIndex = 6
        Me.btnStocktake.Text = "Stocktake"
        '
        'btnSettings
        '
        Me.btnSettings.Location = New System.Drawing.Point(6, 285)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(111, 32)
        Me.btnSettings.TabIndex = 6
        Me.btnSettings.Text = "Settings"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(123, 285)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(111, 32)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "Exit"
        '
        'frmMainMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSettings)
        Me.Controls.Add(Me.btnStocktake)
        Me.Controls.Add(Me.btnProductLookup)
        Me.Controls.Add(Me.lblAppTitle)
        Me.Controls.Add(Me.btnPOGoodsReceived)
        Me.Controls.Add(Me.btnStockAdjustment)
        Me.Controls.Add(Me.btnSalesOrdersPicking)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmMainMenu"
        Me.Text = "Main Menu"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnProductLookup As System.Windows.Forms.Button
    Friend WithEvents lblAppTitle As System.Windows.Forms.Label
    Friend WithEvents btnPOGoodsReceived As System.Windows.Forms.Button
    Friend WithEvents btnStockAdjustment As System.Windows.Forms.Button
    Friend WithEvents btnSalesOrdersPicking As System.Windows.Forms.Button
    Friend WithEvents btnStocktake As System.Windows.Forms.Button
    Friend WithEvents btnSettings As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
End Class
End Namespace
