Namespace Valtatia.NexusMobilityAddon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOReceiveItem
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblStockDesc = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblStockCode = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtReceivingQty = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnInputQuantity = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblRemaining = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblReceived = New System.Windows.Forms.Label()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblQtyAllocated = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(234, 20)
        Me.lblTitle.Text = ">>Purchase Order Goods Received"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(5, 297)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 20)
        Me.btnCancel.TabIndex = 53
        Me.btnCancel.Text = "Cancel"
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
        'txtReceivingQty
        '
        Me.txtReceivingQty.ForeColor = System.Drawing.Color.Red
        Me.txtReceivingQty.Location = New System.Drawing.Point(81, 270)
        Me.txtReceivingQty.Name = "txtReceivingQty"
        Me.txtReceivingQty.Size = New System.Drawing.Size(130, 21)
        Me.txtReceivingQty.TabIndex = 0
        Me.txtReceivingQty.Text = "0"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(5, 271)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 20)
        Me.Label6.Text = "Quantity:"
        '
        'btnInputQuantity
        '
        Me.btnInputQuantity.Location = New System.Drawing.Point(217, 270)
        Me.btnInputQuantity.Name = "btnInputQuantity"
        Me.btnInputQuantity.Size = New System.Drawing.Size(18, 20)
        Me.btnInputQuantity.TabIndex = 74
        Me.btnInputQuantity.Text = "i"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 164)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 20)
        Me.Label4.Text = "Ordered Qty:"
        '
        'lblQty
        '
        Me.lblQty.Location = New System.Drawing.Point(81, 164)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(133, 20)
        Me.lblQty.Text = "0"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 218)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 20)
        Me.Label2.Text = "Remaining:"
        '
        'lblRemaining
        '
        Me.lblRemaining.ForeColor = System.Drawing.Color.Red
        Me.lblRemaining.Location = New System.Drawing.Point(81, 218)
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Size = New System.Drawing.Size(133, 20)
        Me.lblRemaining.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(5, 191)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 20)
        Me.Label7.Text = "Received:"
        '
        'lblReceived
        '
        Me.lblReceived.Location = New System.Drawing.Point(81, 191)
        Me.lblReceived.Name = "lblReceived"
        Me.lblReceived.Size = New System.Drawing.Size(133, 20)
        Me.lblReceived.Text = "0"
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblLocation.ForeColor = System.Drawing.Color.Red
        Me.lblLocation.Location = New System.Drawing.Point(66, 98)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(167, 21)
        Me.lblLocation.Text = "..."
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(81, 128)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(154, 31)
        Me.lblNotes.Text = "..."
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(5, 128)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 20)
        Me.Label9.Text = "Comments:"
        '
        'lblQtyAllocated
        '
        Me.lblQtyAllocated.Location = New System.Drawing.Point(81, 246)
        Me.lblQtyAllocated.Name = "lblQtyAllocated"
        Me.lblQtyAllocated.Size = New System.Drawing.Size(133, 20)
        Me.lblQtyAllocated.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(5, 246)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 20)
        Me.Label8.Text = "Allocated:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 20)
        Me.Label5.Text = "Location:"
        '
        'frmPOReceiveItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblQtyAllocated)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.lblRemaining)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblReceived)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnInputQuantity)
        Me.Controls.Add(Me.txtReceivingQty)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblStockDesc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblStockCode)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblTitle)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmPOReceiveItem"
        Me.Text = "frmSOList"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblStockDesc As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStockCode As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtReceivingQty As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnInputQuantity As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblRemaining As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblReceived As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblQtyAllocated As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
End Namespace
