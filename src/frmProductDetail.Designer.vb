Namespace Valtatia.NexusMobilityAddon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductDetail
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
        Me.lblTitle = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblStockDesc = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblStockCode = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblQtyAvailable = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblQtyOnHand = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblBarcode = New System.Windows.Forms.Label
        Me.btnPrintLabel = New System.Windows.Forms.Button
        Me.lblQtyAllocated = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblTUN = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(234, 20)
        Me.lblTitle.Text = ">>Product Details"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(124, 297)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(113, 20)
        Me.btnOK.TabIndex = 54
        Me.btnOK.Text = "OK"
        '
        'lblStockDesc
        '
        Me.lblStockDesc.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblStockDesc.Location = New System.Drawing.Point(66, 58)
        Me.lblStockDesc.Name = "lblStockDesc"
        Me.lblStockDesc.Size = New System.Drawing.Size(169, 30)
        Me.lblStockDesc.Text = "..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 20)
        Me.Label1.Text = "Desc:"
        '
        'lblStockCode
        '
        Me.lblStockCode.ForeColor = System.Drawing.Color.Red
        Me.lblStockCode.Location = New System.Drawing.Point(66, 31)
        Me.lblStockCode.Name = "lblStockCode"
        Me.lblStockCode.Size = New System.Drawing.Size(169, 20)
        Me.lblStockCode.Text = "..."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(5, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 20)
        Me.Label3.Text = "Code:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 223)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 20)
        Me.Label2.Text = "Qty Avai:"
        '
        'lblQtyAvailable
        '
        Me.lblQtyAvailable.ForeColor = System.Drawing.Color.Red
        Me.lblQtyAvailable.Location = New System.Drawing.Point(81, 223)
        Me.lblQtyAvailable.Name = "lblQtyAvailable"
        Me.lblQtyAvailable.Size = New System.Drawing.Size(133, 20)
        Me.lblQtyAvailable.Text = "0"
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblLocation.ForeColor = System.Drawing.Color.Red
        Me.lblLocation.Location = New System.Drawing.Point(66, 145)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(167, 40)
        Me.lblLocation.Text = "..."
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 145)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 20)
        Me.Label5.Text = "Location:"
        '
        'lblQtyOnHand
        '
        Me.lblQtyOnHand.Location = New System.Drawing.Point(81, 189)
        Me.lblQtyOnHand.Name = "lblQtyOnHand"
        Me.lblQtyOnHand.Size = New System.Drawing.Size(133, 20)
        Me.lblQtyOnHand.Text = "0"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 189)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 20)
        Me.Label4.Text = "Qty OnHand:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(5, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 20)
        Me.Label6.Text = "EAN:"
        '
        'lblBarcode
        '
        Me.lblBarcode.Location = New System.Drawing.Point(66, 93)
        Me.lblBarcode.Name = "lblBarcode"
        Me.lblBarcode.Size = New System.Drawing.Size(167, 20)
        Me.lblBarcode.Text = "..."
        '
        'btnPrintLabel
        '
        Me.btnPrintLabel.Location = New System.Drawing.Point(5, 297)
        Me.btnPrintLabel.Name = "btnPrintLabel"
        Me.btnPrintLabel.Size = New System.Drawing.Size(113, 20)
        Me.btnPrintLabel.TabIndex = 54
        Me.btnPrintLabel.Text = "Print Label"
        '
        'lblQtyAllocated
        '
        Me.lblQtyAllocated.ForeColor = System.Drawing.Color.Blue
        Me.lblQtyAllocated.Location = New System.Drawing.Point(81, 253)
        Me.lblQtyAllocated.Name = "lblQtyAllocated"
        Me.lblQtyAllocated.Size = New System.Drawing.Size(133, 20)
        Me.lblQtyAllocated.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(5, 253)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 20)
        Me.Label8.Text = "Allocated:"
        '
        'lblTUN
        '
        Me.lblTUN.Location = New System.Drawing.Point(66, 118)
        Me.lblTUN.Name = "lblTUN"
        Me.lblTUN.Size = New System.Drawing.Size(167, 20)
        Me.lblTUN.Text = "..."
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(5, 118)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 20)
        Me.Label9.Text = "TUN:"
        '
        'frmProductDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.lblTUN)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblQtyAllocated)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblQtyAvailable)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblBarcode)
        Me.Controls.Add(Me.lblQtyOnHand)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblStockDesc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblStockCode)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnPrintLabel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblTitle)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmProductDetail"
        Me.Text = "frmSOList"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblStockDesc As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStockCode As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblQtyAvailable As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblQtyOnHand As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblBarcode As System.Windows.Forms.Label
    Friend WithEvents btnPrintLabel As System.Windows.Forms.Button
    Friend WithEvents lblQtyAllocated As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblTUN As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
End Namespace
