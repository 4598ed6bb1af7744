' Holds the program-wide settings and shared objects that the other modules read.
Imports Microsoft.VisualBasic

Namespace Valtatia.NexusMobilityAddon
Module mdlDeclaration

    Public g_strAssemblyVersion As String
    Public Const g_constAdminPassword As String = "ADMIN_PASSWORD_PLACEHOLDER"
    Public Const g_constAdminPasswordStockAdjustment As String = "STOCK_ADJUSTMENT_PASSWORD_PLACEHOLDER"
    Public g_ScannerIntermec As Intermec.DataCollection.BarcodeReader

    Public g_strAssemblyAppName As String = "Nexus Warehouse Mobility Addon"
    Public g_strDeviceModel As String = "Intermec"
    Public g_strDatabaseDirectory As String
    Public g_intGridRowHeight As Int32 = 16
    Public g_strDatabaseFile As String
    Public g_strConnectionString As String
    Public g_strWarehouseID As String = 11
    Public g_strDeviceName As String = "Device 1"

#Region "SQL Server Database Connection"
    ''' <summary>
    ''' Must be set before any clsDB query runs, because each one opens a connection from it. An
    ''' empty value makes Open throw InvalidOperationException, which the SqlException handlers pass
    ''' on unwrapped.
    ''' </summary>
    Public g_strSQLConnectionString As String = ""
#End Region

End Module
End Namespace
