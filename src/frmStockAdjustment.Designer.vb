Namespace Valtatia.NexusMobilityAddon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockAdjustment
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
        Me.lblTitle = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnDeduct = New System.Windows.Forms.Button
        Me.btnIncrease = New System.Windows.Forms.Button
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.btnInputNotes = New System.Windows.Forms.Button
        Me.btnInputQuantity = New System.Windows.Forms.Button
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblStockDesc = New System.Windows.Forms.Label
        Me.lblStockCode = New System.Windows.Forms.Label
        Me.btnLookup = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(234, 20)
        Me.lblTitle.Text = ">>Stock Adjustment"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(5, 297)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(113, 20)
        Me.btnClose.TabIndex = 53
        Me.btnClose.Text = "Close"
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(124, 297)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(111, 20)
        Me.btnFinish.TabIndex = 54
        Me.btnFinish.Text = "Finish"
        '
        'btnDeduct
        '
        Me.btnDeduct.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnDeduct.Location = New System.Drawing.Point(5, 31)
        Me.btnDeduct.Name = "btnDeduct"
        Me.btnDeduct.Size = New System.Drawing.Size(113, 47)
        Me.btnDeduct.TabIndex = 56
        Me.btnDeduct.Text = "Deduct"
        '
        'btnIncrease
        '
        Me.btnIncrease.BackColor = System.Drawing.Color.Transparent
        Me.btnIncrease.Location = New System.Drawing.Point(124, 31)
        Me.btnIncrease.Name = "btnIncrease"
        Me.btnIncrease.Size = New System.Drawing.Size(111, 47)
        Me.btnIncrease.TabIndex = 56
        Me.btnIncrease.Text = "Increase"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(5, 212)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(230, 79)
        Me.txtNotes.TabIndex = 82
        '
        'btnInputNotes
        '
        Me.btnInputNotes.Location = New System.Drawing.Point(217, 186)
        Me.btnInputNotes.Name = "btnInputNotes"
        Me.btnInputNotes.Size = New System.Drawing.Size(18, 20)
        Me.btnInputNotes.TabIndex = 81
        Me.btnInputNotes.Text = "i"
        '
        'btnInputQuantity
        '
        Me.btnInputQuantity.Location = New System.Drawing.Point(217, 157)
        Me.btnInputQuantity.Name = "btnInputQuantity"
        Me.btnInputQuantity.Size = New System.Drawing.Size(18, 20)
        Me.btnInputQuantity.TabIndex = 80
        Me.btnInputQuantity.Text = "i"
        '
        'txtQty
        '
        Me.txtQty.ForeColor = System.Drawing.Color.Red
        Me.txtQty.Location = New System.Drawing.Point(78, 157)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(133, 21)
        Me.txtQty.TabIndex = 79
        Me.txtQty.Text = "0"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 189)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Notes:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(5, 158)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 20)
        Me.Label6.Text = "Quantity:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Code:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(5, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.Text = "Desc:"
        '
        'lblStockDesc
        '
        Me.lblStockDesc.Location = New System.Drawing.Point(78, 121)
        Me.lblStockDesc.Name = "lblStockDesc"
        Me.lblStockDesc.Size = New System.Drawing.Size(157, 30)
        Me.lblStockDesc.Text = "..."
        '
        'lblStockCode
        '
        Me.lblStockCode.ForeColor = System.Drawing.Color.Red
        Me.lblStockCode.Location = New System.Drawing.Point(78, 90)
        Me.lblStockCode.Name = "lblStockCode"
        Me.lblStockCode.Size = New System.Drawing.Size(95, 20)
        Me.lblStockCode.Text = "..."
        '
        'btnLookup
        '
        Me.btnLookup.Location = New System.Drawing.Point(179, 84)
        Me.btnLookup.Name = "btnLookup"
        Me.btnLookup.Size = New System.Drawing.Size(56, 34)
        Me.btnLookup.TabIndex = 91
        Me.btnLookup.Text = "Lookup"
        '
        'frmStockAdjustment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.btnLookup)
        Me.Controls.Add(Me.lblStockDesc)
        Me.Controls.Add(Me.lblStockCode)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.btnInputNotes)
        Me.Controls.Add(Me.btnInputQuantity)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnIncrease)
        Me.Controls.Add(Me.btnDeduct)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.lblTitle)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmStockAdjustment"
        Me.Text = "frmSOList"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnDeduct As System.Windows.Forms.Button
    Friend WithEvents btnIncrease As System.Windows.Forms.Button
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents btnInputNotes As System.Windows.Forms.Button
    Friend WithEvents btnInputQuantity As System.Windows.Forms.Button
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblStockDesc As System.Windows.Forms.Label
    Friend WithEvents lblStockCode As System.Windows.Forms.Label
    Friend WithEvents btnLookup As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
End Class
End Namespace
