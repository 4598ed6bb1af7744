Namespace Valtatia.NexusMobilityAddon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductSearch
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
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnInputEANNo = New System.Windows.Forms.Button
        Me.txtEANBarcode = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.btnInputDesc = New System.Windows.Forms.Button
        Me.btnExpand = New System.Windows.Forms.Button
        Me.lblTotalRecord = New System.Windows.Forms.Label
        Me.gridView = New System.Windows.Forms.DataGrid
        Me.btnSearch = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboWarehouse = New System.Windows.Forms.ComboBox
        Me.lblSynced = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(232, 20)
        Me.lblTitle.Text = ">>Product Lookup"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(5, 297)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(113, 20)
        Me.btnClose.TabIndex = 53
        Me.btnClose.Text = "Close"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(124, 297)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(113, 20)
        Me.btnSelect.TabIndex = 54
        Me.btnSelect.Text = "Select"
        '
        'btnInputEANNo
        '
        Me.btnInputEANNo.Location = New System.Drawing.Point(219, 57)
        Me.btnInputEANNo.Name = "btnInputEANNo"
        Me.btnInputEANNo.Size = New System.Drawing.Size(18, 20)
        Me.btnInputEANNo.TabIndex = 58
        Me.btnInputEANNo.Text = "i"
        '
        'txtEANBarcode
        '
        Me.txtEANBarcode.Location = New System.Drawing.Point(80, 57)
        Me.txtEANBarcode.Name = "txtEANBarcode"
        Me.txtEANBarcode.Size = New System.Drawing.Size(133, 21)
        Me.txtEANBarcode.TabIndex = 57
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 20)
        Me.Label3.Text = "Code:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 20)
        Me.Label1.Text = "Desc:"
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(80, 84)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(133, 21)
        Me.txtDesc.TabIndex = 57
        '
        'btnInputDesc
        '
        Me.btnInputDesc.Location = New System.Drawing.Point(219, 85)
        Me.btnInputDesc.Name = "btnInputDesc"
        Me.btnInputDesc.Size = New System.Drawing.Size(18, 20)
        Me.btnInputDesc.TabIndex = 58
        Me.btnInputDesc.Text = "i"
        '
        'btnExpand
        '
        Me.btnExpand.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnExpand.Location = New System.Drawing.Point(219, 134)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(17, 20)
        Me.btnExpand.TabIndex = 65
        Me.btnExpand.Text = "^"
        '
        'lblTotalRecord
        '
        Me.lblTotalRecord.ForeColor = System.Drawing.Color.Red
        Me.lblTotalRecord.Location = New System.Drawing.Point(6, 138)
        Me.lblTotalRecord.Name = "lblTotalRecord"
        Me.lblTotalRecord.Size = New System.Drawing.Size(42, 17)
        Me.lblTotalRecord.Text = "0"
        '
        'gridView
        '
        Me.gridView.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.gridView.Location = New System.Drawing.Point(5, 158)
        Me.gridView.Name = "gridView"
        Me.gridView.Size = New System.Drawing.Size(232, 133)
        Me.gridView.TabIndex = 64
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(80, 111)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 20)
        Me.btnSearch.TabIndex = 75
        Me.btnSearch.Text = "Search"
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
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Text = "Warehouse:"
        '
        'cboWarehouse
        '
        Me.cboWarehouse.Location = New System.Drawing.Point(80, 29)
        Me.cboWarehouse.Name = "cboWarehouse"
        Me.cboWarehouse.Size = New System.Drawing.Size(133, 22)
        Me.cboWarehouse.TabIndex = 82
        '
        'lblSynced
        '
        Me.lblSynced.Location = New System.Drawing.Point(54, 138)
        Me.lblSynced.Name = "lblSynced"
        Me.lblSynced.Size = New System.Drawing.Size(162, 20)
        '
        'frmProductSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.lblSynced)
        Me.Controls.Add(Me.cboWarehouse)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnExpand)
        Me.Controls.Add(Me.lblTotalRecord)
        Me.Controls.Add(Me.gridView)
        Me.Controls.Add(Me.btnInputDesc)
        Me.Controls.Add(Me.btnInputEANNo)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtEANBarcode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.lblTitle)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmProductSearch"
        Me.Text = "frmSOList"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnInputEANNo As System.Windows.Forms.Button
    Friend WithEvents txtEANBarcode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents btnInputDesc As System.Windows.Forms.Button
    Friend WithEvents btnExpand As System.Windows.Forms.Button
    Friend WithEvents lblTotalRecord As System.Windows.Forms.Label
    Friend WithEvents gridView As System.Windows.Forms.DataGrid
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboWarehouse As System.Windows.Forms.ComboBox
    Friend WithEvents lblSynced As System.Windows.Forms.Label
End Class
End Namespace
