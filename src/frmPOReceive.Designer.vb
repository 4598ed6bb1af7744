Namespace Valtatia.NexusMobilityAddon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOReceive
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnExpand = New System.Windows.Forms.Button
        Me.lblTotalRecord = New System.Windows.Forms.Label
        Me.gridView = New BaseGrid
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblPONo = New System.Windows.Forms.Label
        Me.lblSupplierName = New System.Windows.Forms.Label
        Me.tmrLoadingData = New System.Windows.Forms.Timer
        Me.lblPickedMsg = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(190, 20)
        Me.lblTitle.Text = ">>Purchase Order Receive"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(5, 297)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(113, 20)
        Me.btnCancel.TabIndex = 53
        Me.btnCancel.Text = "Close"
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(124, 297)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(113, 20)
        Me.btnFinish.TabIndex = 54
        Me.btnFinish.Text = "Finish"
        '
        'btnExpand
        '
        Me.btnExpand.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnExpand.Location = New System.Drawing.Point(219, 111)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(17, 20)
        Me.btnExpand.TabIndex = 68
        Me.btnExpand.Text = "^"
        '
        'lblTotalRecord
        '
        Me.lblTotalRecord.ForeColor = System.Drawing.Color.Red
        Me.lblTotalRecord.Location = New System.Drawing.Point(5, 115)
        Me.lblTotalRecord.Name = "lblTotalRecord"
        Me.lblTotalRecord.Size = New System.Drawing.Size(31, 17)
        Me.lblTotalRecord.Text = "0"
        '
        'gridView
        '
        Me.gridView.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.gridView.Location = New System.Drawing.Point(5, 137)
        Me.gridView.Name = "gridView"
        Me.gridView.RowHeadersVisible = False
        Me.gridView.Size = New System.Drawing.Size(232, 154)
        Me.gridView.TabIndex = 67
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Linen
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(7, 190)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(228, 18)
        Me.lblStatus.Text = "Please wait..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblStatus.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 20)
        Me.Label1.Text = "Supp Name:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(5, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 20)
        Me.Label3.Text = "PO #:"
        '
        'lblPONo
        '
        Me.lblPONo.ForeColor = System.Drawing.Color.Red
        Me.lblPONo.Location = New System.Drawing.Point(78, 31)
        Me.lblPONo.Name = "lblPONo"
        Me.lblPONo.Size = New System.Drawing.Size(157, 20)
        Me.lblPONo.Text = "..."
        '
        'lblSupplierName
        '
        Me.lblSupplierName.Location = New System.Drawing.Point(78, 58)
        Me.lblSupplierName.Name = "lblSupplierName"
        Me.lblSupplierName.Size = New System.Drawing.Size(157, 30)
        Me.lblSupplierName.Text = "..."
        '
        'tmrLoadingData
        '
        Me.tmrLoadingData.Interval = 500
        '
        'lblPickedMsg
        '
        Me.lblPickedMsg.ForeColor = System.Drawing.Color.Red
        Me.lblPickedMsg.Location = New System.Drawing.Point(7, 88)
        Me.lblPickedMsg.Name = "lblPickedMsg"
        Me.lblPickedMsg.Size = New System.Drawing.Size(228, 20)
        Me.lblPickedMsg.Text = "This PO was already received!"
        '
        'frmPOReceive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.lblPickedMsg)
        Me.Controls.Add(Me.lblSupplierName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPONo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnExpand)
        Me.Controls.Add(Me.lblTotalRecord)
        Me.Controls.Add(Me.gridView)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.lblTitle)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmPOReceive"
        Me.Text = "frmSOList"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnExpand As System.Windows.Forms.Button
    Friend WithEvents lblTotalRecord As System.Windows.Forms.Label
    Friend WithEvents gridView As BaseGrid
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPONo As System.Windows.Forms.Label
    Friend WithEvents lblSupplierName As System.Windows.Forms.Label
    Friend WithEvents tmrLoadingData As System.Windows.Forms.Timer

    Friend WithEvents lblPickedMsg As System.Windows.Forms.Label
End Class
End Namespace
