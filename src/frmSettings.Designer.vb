Namespace Valtatia.NexusMobilityAddon
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboDevice = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabSQLServer = New System.Windows.Forms.TabPage
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnInputDBPort = New System.Windows.Forms.Button
        Me.txtDBPort = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnInputDBPassword = New System.Windows.Forms.Button
        Me.txtDBPassword = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnDBTestConnection = New System.Windows.Forms.Button
        Me.btnInputDBUsername = New System.Windows.Forms.Button
        Me.txtDBUsername = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnInputDBName = New System.Windows.Forms.Button
        Me.txtDBName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnInputDBServer = New System.Windows.Forms.Button
        Me.txtDBServerIP = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.cboWarehouse = New System.Windows.Forms.ComboBox
        Me.numGridRowHeight = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnInputDeviceName = New System.Windows.Forms.Button
        Me.txtDeviceName = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.tabMain.SuspendLayout()
        Me.tabSQLServer.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(5, 297)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(113, 20)
        Me.btnClose.TabIndex = 53
        Me.btnClose.Text = "Close"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(124, 297)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 20)
        Me.btnSave.TabIndex = 54
        Me.btnSave.Text = "Save"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label3.Location = New System.Drawing.Point(5, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(232, 32)
        Me.Label3.Text = "SETTINGS"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cboDevice
        '
        Me.cboDevice.Items.Add("Intermec")
        Me.cboDevice.Location = New System.Drawing.Point(98, 7)
        Me.cboDevice.Name = "cboDevice"
        Me.cboDevice.Size = New System.Drawing.Size(126, 22)
        Me.cboDevice.TabIndex = 58
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 20)
        Me.Label6.Text = "Device Model:"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabSQLServer)
        Me.tabMain.Controls.Add(Me.tabGeneral)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.None
        Me.tabMain.Location = New System.Drawing.Point(5, 41)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(232, 250)
        Me.tabMain.TabIndex = 61
        '
        'tabSQLServer
        '
        Me.tabSQLServer.Controls.Add(Me.lblStatus)
        Me.tabSQLServer.Controls.Add(Me.btnInputDBPort)
        Me.tabSQLServer.Controls.Add(Me.txtDBPort)
        Me.tabSQLServer.Controls.Add(Me.Label7)
        Me.tabSQLServer.Controls.Add(Me.btnInputDBPassword)
        Me.tabSQLServer.Controls.Add(Me.txtDBPassword)
        Me.tabSQLServer.Controls.Add(Me.Label5)
        Me.tabSQLServer.Controls.Add(Me.btnDBTestConnection)
        Me.tabSQLServer.Controls.Add(Me.btnInputDBUsername)
        Me.tabSQLServer.Controls.Add(Me.txtDBUsername)
        Me.tabSQLServer.Controls.Add(Me.Label4)
        Me.tabSQLServer.Controls.Add(Me.btnInputDBName)
        Me.tabSQLServer.Controls.Add(Me.txtDBName)
        Me.tabSQLServer.Controls.Add(Me.Label2)
        Me.tabSQLServer.Controls.Add(Me.btnInputDBServer)
        Me.tabSQLServer.Controls.Add(Me.txtDBServerIP)
        Me.tabSQLServer.Controls.Add(Me.Label1)
        Me.tabSQLServer.Location = New System.Drawing.Point(0, 0)
        Me.tabSQLServer.Name = "tabSQLServer"
        Me.tabSQLServer.Size = New System.Drawing.Size(232, 227)
        Me.tabSQLServer.Text = "SQL Server"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(73, 176)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(95, 18)
        Me.lblStatus.Text = "Please wait..."
        Me.lblStatus.Visible = False
        '
        'btnInputDBPort
        '
        Me.btnInputDBPort.Location = New System.Drawing.Point(211, 35)
        Me.btnInputDBPort.Name = "btnInputDBPort"
        Me.btnInputDBPort.Size = New System.Drawing.Size(18, 20)
        Me.btnInputDBPort.TabIndex = 88
        Me.btnInputDBPort.Text = "i"
        '
        'txtDBPort
        '
        Me.txtDBPort.Location = New System.Drawing.Point(73, 34)
        Me.txtDBPort.Name = "txtDBPort"
        Me.txtDBPort.Size = New System.Drawing.Size(132, 21)
        Me.txtDBPort.TabIndex = 87
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 20)
        Me.Label7.Text = "Port:"
        '
        'btnInputDBPassword
        '
        Me.btnInputDBPassword.Location = New System.Drawing.Point(211, 116)
        Me.btnInputDBPassword.Name = "btnInputDBPassword"
        Me.btnInputDBPassword.Size = New System.Drawing.Size(18, 20)
        Me.btnInputDBPassword.TabIndex = 84
        Me.btnInputDBPassword.Text = "i"
        '
        'txtDBPassword
        '
        Me.txtDBPassword.Location = New System.Drawing.Point(73, 115)
        Me.txtDBPassword.Name = "txtDBPassword"
        Me.txtDBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDBPassword.Size = New System.Drawing.Size(132, 21)
        Me.txtDBPassword.TabIndex = 83
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 20)
        Me.Label5.Text = "Password:"
        '
        'btnDBTestConnection
        '
        Me.btnDBTestConnection.Location = New System.Drawing.Point(73, 142)
        Me.btnDBTestConnection.Name = "btnDBTestConnection"
        Me.btnDBTestConnection.Size = New System.Drawing.Size(113, 20)
        Me.btnDBTestConnection.TabIndex = 54
        Me.btnDBTestConnection.Text = "Test"
        '
        'btnInputDBUsername
        '
        Me.btnInputDBUsername.Location = New System.Drawing.Point(211, 89)
        Me.btnInputDBUsername.Name = "btnInputDBUsername"
        Me.btnInputDBUsername.Size = New System.Drawing.Size(18, 20)
        Me.btnInputDBUsername.TabIndex = 80
        Me.btnInputDBUsername.Text = "i"
        '
        'txtDBUsername
        '
        Me.txtDBUsername.Location = New System.Drawing.Point(73, 88)
        Me.txtDBUsername.Name = "txtDBUsername"
        Me.txtDBUsername.Size = New System.Drawing.Size(132, 21)
        Me.txtDBUsername.TabIndex = 79
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 20)
        Me.Label4.Text = "Username:"
        '
        'btnInputDBName
        '
        Me.btnInputDBName.Location = New System.Drawing.Point(211, 62)
        Me.btnInputDBName.Name = "btnInputDBName"
        Me.btnInputDBName.Size = New System.Drawing.Size(18, 20)
        Me.btnInputDBName.TabIndex = 76
        Me.btnInputDBName.Text = "i"
        '
        'txtDBName
        '
        Me.txtDBName.Location = New System.Drawing.Point(73, 61)
        Me.txtDBName.Name = "txtDBName"
        Me.txtDBName.Size = New System.Drawing.Size(132, 21)
        Me.txtDBName.TabIndex = 75
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 20)
        Me.Label2.Text = "DB Name:"
        '
        'btnInputDBServer
        '
        Me.btnInputDBServer.Location = New System.Drawing.Point(211, 8)
        Me.btnInputDBServer.Name = "btnInputDBServer"
        Me.btnInputDBServer.Size = New System.Drawing.Size(18, 20)
        Me.btnInputDBServer.TabIndex = 73
        Me.btnInputDBServer.Text = "i"
        '
        'txtDBServerIP
        '
        Me.txtDBServerIP.Location = New System.Drawing.Point(73, 7)
        Me.txtDBServerIP.Name = "txtDBServerIP"
        Me.txtDBServerIP.Size = New System.Drawing.Size(132, 21)
        Me.txtDBServerIP.TabIndex = 72
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 20)
        Me.Label1.Text = "Server IP:"
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.btnInputDeviceName)
        Me.tabGeneral.Controls.Add(Me.txtDeviceName)
        Me.tabGeneral.Controls.Add(Me.Label10)
        Me.tabGeneral.Controls.Add(Me.cboWarehouse)
        Me.tabGeneral.Controls.Add(Me.numGridRowHeight)
        Me.tabGeneral.Controls.Add(Me.cboDevice)
        Me.tabGeneral.Controls.Add(Me.Label9)
        Me.tabGeneral.Controls.Add(Me.Label8)
        Me.tabGeneral.Controls.Add(Me.Label6)
        Me.tabGeneral.Location = New System.Drawing.Point(0, 0)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(232, 227)
        Me.tabGeneral.Text = "General"
        '
        'cboWarehouse
        '
        Me.cboWarehouse.Location = New System.Drawing.Point(98, 63)
        Me.cboWarehouse.Name = "cboWarehouse"
        Me.cboWarehouse.Size = New System.Drawing.Size(126, 22)
        Me.cboWarehouse.TabIndex = 65
        '
        'numGridRowHeight
        '
        Me.numGridRowHeight.Location = New System.Drawing.Point(98, 35)
        Me.numGridRowHeight.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.numGridRowHeight.Name = "numGridRowHeight"
        Me.numGridRowHeight.Size = New System.Drawing.Size(126, 22)
        Me.numGridRowHeight.TabIndex = 61
        Me.numGridRowHeight.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(3, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 20)
        Me.Label9.Text = "Warehouse:"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(3, 37)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 20)
        Me.Label8.Text = "Grid Row Height:"
        '
        'btnInputDeviceName
        '
        Me.btnInputDeviceName.Location = New System.Drawing.Point(211, 104)
        Me.btnInputDeviceName.Name = "btnInputDeviceName"
        Me.btnInputDeviceName.Size = New System.Drawing.Size(18, 20)
        Me.btnInputDeviceName.TabIndex = 83
        Me.btnInputDeviceName.Text = "i"
        '
        'txtDeviceName
        '
        Me.txtDeviceName.Location = New System.Drawing.Point(98, 103)
        Me.txtDeviceName.Name = "txtDeviceName"
        Me.txtDeviceName.Size = New System.Drawing.Size(107, 21)
        Me.txtDeviceName.TabIndex = 82
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(4, 104)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 20)
        Me.Label10.Text = "Device Name:"
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmSettings"
        Me.Text = "frmSOList"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tabMain.ResumeLayout(False)
        Me.tabSQLServer.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboDevice As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabSQLServer As System.Windows.Forms.TabPage
    Friend WithEvents btnInputDBPort As System.Windows.Forms.Button
    Friend WithEvents txtDBPort As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnInputDBPassword As System.Windows.Forms.Button
    Friend WithEvents txtDBPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnDBTestConnection As System.Windows.Forms.Button
    Friend WithEvents btnInputDBUsername As System.Windows.Forms.Button
    Friend WithEvents txtDBUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnInputDBName As System.Windows.Forms.Button
    Friend WithEvents txtDBName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnInputDBServer As System.Windows.Forms.Button
    Friend WithEvents txtDBServerIP As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents numGridRowHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboWarehouse As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnInputDeviceName As System.Windows.Forms.Button
    Friend WithEvents txtDeviceName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
End Namespace
