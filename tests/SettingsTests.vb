Imports Valtatia.NexusMobilityAddon

Public Class SettingsTests

    <Fact>
    Public Sub SavedSettingsAreWhatTheNextStartReads()
        Dim objSettings As New clsSettings
        objSettings.WarehouseID = "22"
        objSettings.DeviceName = "Device 7"
        objSettings.SQLConnectionString = "Data Source=wms-server,1450;Initial Catalog=Nexus;Persist Security Info=True;User ID=wms;Password=pw"
        objSettings.SaveSettings()

        Dim objRead As clsSettings = clsSettings.LoadSettings()
        Assert.Equal("22", objRead.WarehouseID)
        Assert.Equal("Device 7", objRead.DeviceName)
        Assert.Equal(objSettings.SQLConnectionString, objRead.SQLConnectionString)
    End Sub

    <Fact>
    Public Sub ConnectionStringSplitsIntoTheSettingsFieldsAndBack()
        Dim objDetails As clsSQLServerDetails = clsMethods.GetSQLServerDetails(New clsSettings().SQLConnectionString)
        Assert.Equal("127.0.0.1", objDetails.SQLServerName)
        Assert.Equal("1433", objDetails.SQLPort)
        Assert.Equal("ValtatiaNexusMobilityAddon", objDetails.SQLDatabaseName)
        Assert.Equal("sa", objDetails.SQLUsername)

        objDetails.SQLPort = "1450"
        Dim strConn As String = clsMethods.BuildSQLConnectionString(objDetails)
        Assert.Equal("1450", clsMethods.GetSQLServerDetails(strConn).SQLPort)
        Assert.Equal("127.0.0.1,1450", New SqlClient.SqlConnectionStringBuilder(strConn).DataSource)
    End Sub

End Class
