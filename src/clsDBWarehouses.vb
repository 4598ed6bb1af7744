' Supplies the active warehouses, ordered by code, for lists that show a code and name together.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic
Imports System

Namespace Valtatia.NexusMobilityAddon
Public Class clsDBWarehouses

#Region "Select"
    Public Shared Function GetAllWarehouses() As DataTable
        Dim dtWarehouses As DataTable

        Try
            ' WarehouseFullname joins code and name as "code - name". Under SQL Server's default
            ' NULL handling, a NULL WarehouseName makes the whole WarehouseFullname NULL, while
            ' Warehouse is still returned.
            Dim strSQL As String = "SELECT Warehouse, (Warehouse + ' - ' + [WarehouseName]) as [WarehouseFullname] FROM Warehouses WHERE IsActive=1"
            strSQL &= " ORDER BY Warehouse"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()
                Using command As New SqlCommand(strSQL, connection)
                    Using adapter As New SqlDataAdapter(command)
                        dtWarehouses = New DataTable("Warehouses")
                        adapter.Fill(dtWarehouses)
                    End Using
                End Using
                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBWarehouse.GetAllWarehouses: Error retrieving data from table ""Warehouses"": " + ex.Message, ex)
        End Try
        Return dtWarehouses
    End Function

#End Region '  Select

End Class
End Namespace
