' A settings form edits the device model, grid row height, warehouse, device name and SQL Server
' connection details, keeping them in global variables and in g_AppSettings. On load, the SQL
' Server text boxes are filled from the current global connection string. Switching to the tab at
' index 1 rebuilds that global from the boxes and then loads the warehouse list and the general
' fields. Save checks the warehouse and device name, copies the general and SQL values into the
' globals and g_AppSettings, persists them with SaveSettings and returns OK; Close restores the
' connection string captured when the form object was created and returns Cancel.
Imports System.Data.SqlClient

Namespace Valtatia.NexusMobilityAddon
Public Class frmSettings

#Region "Module-level Variables"
    ''' <summary>
    ''' Set by the field initializer when the form object is constructed, before Load or any tab
    ''' switch can overwrite the global, so it holds the string to restore on Close.
    ''' </summary>
    Private m_strSQLConnectionString As String = g_strSQLConnectionString

#End Region

#Region "Module-level Methods"
    ''' <summary>
    ''' Binds the warehouse combo to all warehouses with a placeholder row at index 0 that btnSave
    ''' treats as no choice.
    ''' </summary>
    Private Sub LoadWarehouse()
        'obtain all warehouses
        Dim oTable As DataTable = clsDBWarehouses.GetAllWarehouses()

        'insert a blank record
        Dim oBlankRow As DataRow = oTable.NewRow
        ' The placeholder is filled by column position, so it shows "Select..." only if the first
        ' two columns are the value and display columns named below.
        oBlankRow(0) = 0
        oBlankRow(1) = "Select..."
        oTable.Rows.InsertAt(oBlankRow, 0)

        'assign to datasource
        cboWarehouse.DataSource = oTable
        cboWarehouse.DisplayMember = "WarehouseFullname"
        cboWarehouse.ValueMember = "Warehouse"
        cboWarehouse.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the General tab from the globals; an exception stops at the failing line and leaves
    ''' the later fields as they were.
    ''' </summary>
    Private Sub LoadGeneralSettings()
        'general
        Try
            ' Must run before SelectedValue is set, because a value can only select a row that is
            ' already in the bound table.
            LoadWarehouse()

            cboDevice.Text = g_strDeviceModel
            ' NumericUpDown throws if the global is outside its Minimum and Maximum, which skips
            ' the warehouse and device name lines below.
            numGridRowHeight.Value = g_intGridRowHeight
            cboWarehouse.SelectedValue = g_strWarehouseID
            txtDeviceName.Text = g_strDeviceName

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Writes each value to its global and to g_AppSettings in memory only; nothing is persisted
    ''' until btnSave calls SaveSettings.
    ''' </summary>
    Private Sub SaveGeneralSettings()
        'general
        Try
            'save device
            g_strDeviceModel = cboDevice.Text
            g_AppSettings.DeviceModel = g_strDeviceModel

            'save grid row height
            g_intGridRowHeight = numGridRowHeight.Value
            g_AppSettings.GridRowHeight = g_intGridRowHeight

            'save warehouse
            g_strWarehouseID = cboWarehouse.SelectedValue
            g_AppSettings.WarehouseID = g_strWarehouseID

            'save device name
            g_strDeviceName = txtDeviceName.Text.Trim
            g_AppSettings.DeviceName = g_strDeviceName

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub LoadSQLServerSettings()
        'SQL Server
        Try
            ' Derives the five connection fields from the global string in use, so on open the
            ' boxes show the live connection.
            Dim oSQLServerDetails As clsSQLServerDetails = clsMethods.GetSQLServerDetails(g_strSQLConnectionString)

            txtDBServerIP.Text = oSQLServerDetails.SQLServerName
            txtDBName.Text = oSQLServerDetails.SQLDatabaseName
            txtDBPort.Text = oSQLServerDetails.SQLPort
            txtDBUsername.Text = oSQLServerDetails.SQLUsername
            txtDBPassword.Text = oSQLServerDetails.SQLPassword

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub SaveSQLServerSettings()
        'SQL Server
        Try
            Dim oSQLServerDetails As New clsSQLServerDetails
            oSQLServerDetails.SQLServerName = txtDBServerIP.Text
            oSQLServerDetails.SQLDatabaseName = txtDBName.Text
            oSQLServerDetails.SQLPort = txtDBPort.Text
            oSQLServerDetails.SQLUsername = txtDBUsername.Text
            oSQLServerDetails.SQLPassword = txtDBPassword.Text

            ' Replaces the global connection string immediately; later database calls such as
            ' GetAllWarehouses use this one.
            g_strSQLConnectionString = clsMethods.BuildSQLConnectionString(oSQLServerDetails)
            g_AppSettings.SQLConnectionString = g_strSQLConnectionString

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

#End Region

#Region "Form Events"

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InputPanel1.Enabled = False

        Try
            LoadSQLServerSettings()
            ' Only the device name is shown on open; the warehouse list stays unbound until the
            ' tab at index 1 is selected, so cboWarehouse.SelectedIndex is -1 and Save refuses
            ' until that tab has been visited.
            txtDeviceName.Text = g_strDeviceName

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Index 0 is the placeholder row and -1 means nothing is selected or the list was never
        ' loaded.
        If cboWarehouse.SelectedIndex <= 0 Then
            MessageBox.Show("Please select a Warehouse!", "Information")
            Exit Sub
        End If

        If txtDeviceName.Text.Trim = "" Then
            MessageBox.Show("Please enter Device Name!", "Information")
            Exit Sub
        End If

        ' The order leaves the SQL Server values last in the globals. Each helper catches and
        ' shows its own errors, so SaveSettings and the success message still run after a failure.
        SaveGeneralSettings()
        SaveSQLServerSettings()
        g_AppSettings.SaveSettings()

        MessageBox.Show("Saved Successfully!")
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The General tab sets the connection string from the SQL Server tab; closing unsaved
        ' puts back the one in use when the screen opened.
        g_strSQLConnectionString = m_strSQLConnectionString
        g_AppSettings.SQLConnectionString = m_strSQLConnectionString
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub


#Region "SQL Server Settings"

    Private Sub btnInputDBServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputDBServer.Click
        With txtDBServerIP

            ' The dialog is seeded with the current text; on any result other than OK the box
            ' keeps its old value, and Using disposes the dialog either way.
            Using oDlg As New frmInputValue("Please enter SQL Server IP:", .Text)
                If oDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    .Text = oDlg.InputValue
                End If

            End Using
        End With
    End Sub
    Private Sub btnInputDBPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputDBPort.Click
        With txtDBPort

            ' The port is kept as plain text and passed through unchanged to the connection-string
            ' builder.
            Using oDlg As New frmInputValue("Please enter SQL Server Port:", .Text)
                If oDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    .Text = oDlg.InputValue
                End If

            End Using
        End With
    End Sub
    Private Sub btnInputDBName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputDBName.Click
        With txtDBName

            Using oDlg As New frmInputValue("Please enter SQL Database Name:", .Text)
                If oDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    .Text = oDlg.InputValue
                End If

            End Using
        End With
    End Sub
    Private Sub btnInputDBUsername_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputDBUsername.Click
        With txtDBUsername

            Using oDlg As New frmInputValue("Please enter SQL Username:", .Text)
                If oDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    .Text = oDlg.InputValue
                End If

            End Using
        End With
    End Sub
    Private Sub btnInputDBPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputDBPassword.Click
        With txtDBPassword

            Using oDlg As New frmInputValue("Please enter SQL Password:", .Text)
                If oDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    .Text = oDlg.InputValue
                End If

            End Using
        End With
    End Sub

    Private Sub btnDBTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBTestConnection.Click
        Dim oConnection As SqlConnection

        Try
            ' DoEvents lets the status label paint before Open blocks the UI thread.
            lblStatus.Visible = True
            Application.DoEvents()
            Dim oSQLServerDetails As New clsSQLServerDetails
            oSQLServerDetails.SQLServerName = txtDBServerIP.Text
            oSQLServerDetails.SQLDatabaseName = txtDBName.Text
            oSQLServerDetails.SQLPort = txtDBPort.Text
            oSQLServerDetails.SQLUsername = txtDBUsername.Text
            oSQLServerDetails.SQLPassword = txtDBPassword.Text

            ' Only Save changes the connection string that the program uses.
            oConnection = New SqlConnection(clsMethods.BuildSQLConnectionString(oSQLServerDetails))
            ' Open throws on a bad server, credentials or database, and every such error is
            ' reported as the same failure message.
            oConnection.Open()

            MessageBox.Show("Connection Successful!", "Information")

        Catch ex As Exception
            MessageBox.Show("Connection Failure!", "Information")
        Finally
            lblStatus.Visible = False
            Application.DoEvents()

            ' Errors from Close are ignored, including when no connection object was created, so
            ' the Finally block itself never throws.
            Try
                oConnection.Close()
            Catch ex As Exception

            End Try
        End Try
    End Sub

#End Region

#Region "General Settings"
    Private Sub btnInputDeviceName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputDeviceName.Click
        With txtDeviceName

            ' Same dialog pattern as the SQL Server inputs; the text is stored as entered and
            ' trimmed only when saved.
            Using oDlg As New frmInputValue("Please enter Device Name:", .Text)
                If oDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    .Text = oDlg.InputValue
                End If

            End Using
        End With
    End Sub

#End Region

    Private Sub tabGeneral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabGeneral.Click

    End Sub

#End Region

#Region " tabMain "

    Private Sub tabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged

        ' Only index 1 reloads; selecting any other tab does nothing, so edits on the General tab
        ' stay until it is selected again.
        If tabMain.SelectedIndex = 1 Then
            'general
            Try
                ' Rebuild the global connection string from the SQL Server tab first, so it
                ' matches what was typed there before the warehouse list is loaded; Close puts
                ' it back. Every switch to this tab reloads the list and resets the General
                ' fields from the globals.
                SaveSQLServerSettings()
                ' Any warehouse, height or name chosen earlier but not saved is overwritten here
                ' by the global values.
                LoadGeneralSettings()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error")
            End Try
        End If
    End Sub
#End Region
End Class
End Namespace
