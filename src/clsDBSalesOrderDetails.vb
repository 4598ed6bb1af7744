Imports System.Data.SqlClient

Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Shared data access for SalesOrderDetails rows. Each call opens and closes its own connection.
''' </summary>
Public Class clsDBSalesOrderDetails

    ''' <summary>
    ''' Returns the lines of one sales order. Rows with StockCode '/C' or '/FREIGHT' are not
    ''' returned as lines. A line repeats once for each matching active StockMasters row and once
    ''' for each active StockMasterDetails row in its warehouse.
    ''' </summary>
    Public Shared Function GetSalesOrderDetails(ByVal intSOID As Integer) As DataTable
        Dim dt As DataTable = Nothing
        Try
            Dim sql As String
            sql = "SELECT 'Edit' as [ColumnEdit], sod.ID, sod.SalesOrderLineNo, sod.StockCode, sa.[StockEANBarcode], sod.[StockDescription], smd.[Location],(smd.[QtyOnHand] - smd.[QtyAvailable]) as [QtyAllocated], sod.OrderedQty, sod.PickQty, sod.BackOrderedQty, sod.Unit, sod.AltPickQty, sod.ConversionFactor, sod.AltUnit, sod.PickedQty, sodn.Notes " & _
                " FROM SalesOrderDetails as sod" & _
                " LEFT JOIN StockMasters as sa ON sod.StockCode = sa.StockCode AND sa.[IsActive]=1" & _
                " LEFT JOIN StockMasterDetails as smd ON sod.StockCode = smd.StockCode AND sod.WareHouse=smd.Warehouse  AND smd.[IsActive]=1" & _
                " LEFT JOIN (Select (SalesOrderLineNo -1) as SalesOrderLineNo, [StockDescription] as [Notes] from SalesOrderDetails WHERE SalesOrderID=@SalesOrderID AND StockCode='/C') sodn ON sod.SalesOrderLineNo = sodn.[SalesOrderLineNo]" & _
                " WHERE sod.[SalesOrderID] = @SalesOrderID AND sod.StockCode <>'/C' AND sod.StockCode <>'/FREIGHT'" & _
                " ORDER BY smd.[Location], sa.[StockDescription]"

            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(sql, conn)
                    ' @SalesOrderID limits both the main rows and the comment subquery to the same
                    ' order.
                    comm.Parameters.Add(New SqlParameter("@SalesOrderID", intSOID))
                    Using da As New SqlDataAdapter(comm)
                        dt = New DataTable("SalesOrderDetails")
                        ' An unknown order ID yields an empty table with the selected columns
                        ' rather than Nothing.
                        da.Fill(dt)
                    End Using
                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            ' Only SqlException is wrapped. Other exceptions reach the caller unchanged.
            Throw New ApplicationException("clsDBSalesOrderDetails.GetSalesOrderDetails: Error retrieving data from table ""SalesOrderDetails"": " & ex.Message, ex)
        End Try
        Return dt
    End Function


    ''' <summary>
    ''' Writes the given parameters into the SalesOrderDetails row with ID lngID, using each
    ''' parameter's name without '@' as the column it sets.
    ''' </summary>
    Public Shared Sub Update(ByVal lngID As Long, ByVal ParamArray aspParams As SqlParameter())
        Dim lstParts As New List(Of String)
        For Each spParam As SqlParameter In aspParams
            ' Names are all checked before connecting, so a bad one aborts the call before
            ' anything is sent.
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' '@PickedQty' yields "[PickedQty] = @PickedQty", so the parameter name must match the
            ' column name.
            lstParts.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' An empty ParamArray leaves SET with nothing after it; the server rejects the statement
        ' and the failure is rethrown below as ApplicationException.
        Dim strSQL As String = "UPDATE [SalesOrderDetails] SET " & String.Join(", ", lstParts.ToArray()) & " WHERE [ID] = @ID"

        Try
            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(strSQL, conn)
                    ' The key is bound as BigInt for the Long ID; if no row has that ID the update
                    ' touches nothing and raises no error.
                    comm.Parameters.Add("@ID", SqlDbType.BigInt).Value = lngID
                    For Each spParam As SqlParameter In aspParams
                        comm.Parameters.Add(spParam)
                    Next
                    comm.ExecuteNonQuery()
                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDbSalesOrderDetails.Update: Error updating record in table ""SalesOrderDetails"": " & ex.Message, ex)
        End Try
    End Sub

End Class
End Namespace
