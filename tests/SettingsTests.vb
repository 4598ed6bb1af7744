Imports System.Windows.Forms
Imports Valtatia.NexusMobilityAddon

''' <summary>
''' These tests set shared globals (g_AppSettings, g_strWarehouseID, g_strDeviceModel,
''' g_strDeviceName) that keep their values after each test, so every test sets what its screen
''' reads before opening it.
''' </summary>
Public Class SettingsTests
    Implements IClassFixture(Of StandIn)

    Private ReadOnly m_db As StandIn

    Public Sub New(ByVal db As StandIn)
        m_db = db
    End Sub

    <Fact>
    Public Sub SavedSettingsAreWhatTheNextStartReads()
        Dim objSettings As New clsSettings
        objSettings.WarehouseID = "22"
        objSettings.DeviceName = "Device 7"
        objSettings.SQLConnectionString = "Data Source=wms-server,1450;Initial Catalog=Nexus;Persist Security Info=True;User ID=wms;Password=pw"
        ' The settings are saved, and LoadSettings then reads them back through a new instance, as
        ' a fresh start would.
        objSettings.SaveSettings()

        Dim objRead As clsSettings = clsSettings.LoadSettings()
        Assert.Equal("22", objRead.WarehouseID)
        Assert.Equal("Device 7", objRead.DeviceName)
        Assert.Equal(objSettings.SQLConnectionString, objRead.SQLConnectionString)
    End Sub

    <Fact>
    Public Sub ConnectionStringSplitsIntoTheSettingsFieldsAndBack()
        ' A new clsSettings holds a default connection string, and GetSQLServerDetails splits it
        ' into server, port, database and user.
        Dim objDetails As clsSQLServerDetails = clsMethods.GetSQLServerDetails(New clsSettings().SQLConnectionString)
        Assert.Equal("127.0.0.1", objDetails.SQLServerName)
        Assert.Equal("1433", objDetails.SQLPort)
        Assert.Equal("ValtatiaNexusMobilityAddon", objDetails.SQLDatabaseName)
        Assert.Equal("sa", objDetails.SQLUsername)

        ' Changing only the port and rebuilding must carry the port into Data Source as
        ' "server,port", and parsing the result must give 1450 back.
        objDetails.SQLPort = "1450"
        Dim strConn As String = clsMethods.BuildSQLConnectionString(objDetails)
        Assert.Equal("1450", clsMethods.GetSQLServerDetails(strConn).SQLPort)
        Assert.Equal("127.0.0.1,1450", New SqlClient.SqlConnectionStringBuilder(strConn).DataSource)
    End Sub

    <Fact>
    Public Sub SaveIsRefusedUntilTheGeneralTabGivesAWarehouse()
        m_db.Execute("INSERT INTO Warehouses (Warehouse, WarehouseName, IsActive) VALUES ('11', 'Main Store', 1), ('12', 'North', 1)")
        g_AppSettings = New clsSettings
        ' g_strWarehouseID is the warehouse that a successful save writes; both warehouses exist
        ' so either could be chosen.
        g_strWarehouseID = "12"
        g_strDeviceModel = "Intermec"
        Using frm As New frmSettings
            frm.Show()
            ' A save on the opening tab is refused with an "Information" message box. The device
            ' model global and DialogResult stay unchanged.
            Assert.Equal("Information", ClickAndClose(frm.btnSave).Text)
            Assert.Equal("Intermec", g_strDeviceModel)
            Assert.Equal(DialogResult.None, frm.DialogResult)

            ' After tab 1 is selected, the save goes through. The screen that opens has an empty
            ' title, the form returns OK, and warehouse 12 is what LoadSettings reads.
            frm.tabMain.SelectedIndex = 1
            Assert.Equal("", ClickAndClose(frm.btnSave).Text)
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.Equal("12", clsSettings.LoadSettings().WarehouseID)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsOpenWithThePasswordKeptInTheSettings()
        ' The password check compares against AdminPassword in g_AppSettings, so only this value
        ' is set.
        g_AppSettings = New clsSettings With {.AdminPassword = "4321"}
        Dim resPassword As DialogResult = DialogResult.None
        Using frm As New frmMainMenu
            frm.Show()
            ' whenOpen runs once the password screen is open. It types the kept password, clicks
            ' OK while closing anything that opens from it, and records the screen's result.
            ClickAndClose(frm.btnSettings, Sub()
                                               Dim frmPassword As frmAdminPass = Application.OpenForms.OfType(Of frmAdminPass)().First()
                                               frmPassword.txtPassword.Text = "4321"
                                               RunAndClose(frmPassword, AddressOf frmPassword.btnOk.PerformClick)
                                               resPassword = frmPassword.DialogResult
                                           End Sub)
        End Using
        Assert.Equal(DialogResult.OK, resPassword)
    End Sub

    <Fact>
    Public Sub ClosingWithoutSaveKeepsTheConnectionInUse()
        ' This is the connection string in use before the screen opens; nothing below may replace
        ' it without a save.
        Dim strConnection As String = g_strSQLConnectionString
        g_AppSettings = New clsSettings With {.SQLConnectionString = strConnection}
        Using frm As New frmSettings
            frm.Show()
            frm.txtDBName.Text = "Other"
            ' Testing a connection with a different database name leaves the connection in use
            ' unchanged.
            ClickAndClose(frm.btnDBTestConnection)
            Assert.Equal(strConnection, g_strSQLConnectionString)

            ' Switching tabs opens no modal screen, so RunAndClose returns Nothing.
            Assert.Null(RunAndClose(frm, Sub() frm.tabMain.SelectedIndex = 1))
            frm.btnClose.PerformClick()
        End Using
        Assert.Equal(strConnection, g_strSQLConnectionString)
        ' Closing without save keeps both the global string and the settings object's copy.
        Assert.Equal(strConnection, g_AppSettings.SQLConnectionString)
    End Sub

End Class
