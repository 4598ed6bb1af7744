Imports System.Data.SqlClient
Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Shared data access for PurchaseOrderDetails rows. Each call opens and closes its own connection.
''' </summary>
Public Class clsDBPurchaseOrderDetails

    ''' <summary>
    ''' Returns the lines of one purchase order. Rows with StockCode '/C' or '/FREIGHT' are not
    ''' returned as lines. A line appears once for each matching active StockMasters row and once
    ''' for each active StockMasterDetails row in its warehouse.
    ''' </summary>
    Public Shared Function GetPurchaseOrderDetails(ByVal intPOID As Integer) As DataTable
        Dim dt As DataTable = Nothing
        Try
            Dim sql As String
            sql = "SELECT 'Edit' as [ColumnEdit], pod.ID, pod.PurchaseOrderLineNo, pod.StockCode, sa.[StockEANBarcode], pod.[StockDescription], smd.[Location],(smd.[QtyOnHand] - smd.[QtyAvailable]) as [QtyAllocated], pod.Quantity, pod.Unit, pod.SupplierStockCode, pod.SupplierStockDesccription, pod.SupplierUnit, pod.DeliveryDate, pod.ReceivedQty, pod.ReceivingQty, pod.RemainingQty, podn.[Notes] " & _
                    " FROM PurchaseOrderDetails as pod" & _
                    " LEFT JOIN StockMasters as sa ON pod.StockCode = sa.StockCode AND sa.IsActive=1" & _
                    " LEFT JOIN StockMasterDetails as smd ON pod.StockCode = smd.StockCode AND pod.WareHouse=smd.Warehouse AND smd.IsActive=1" & _
                    " LEFT JOIN (Select (PurchaseOrderLineNo -1) as PurchaseOrderLineNo, [StockDescription] as [Notes] from PurchaseOrderDetails WHERE PurchaseOrderID=@PurchaseOrderID AND StockCode='/C') podn ON pod.PurchaseOrderLineNo = podn.[PurchaseOrderLineNo]" & _
                    " WHERE pod.[PurchaseOrderID] = @PurchaseOrderID AND pod.StockCode <>'/C' AND pod.StockCode <>'/FREIGHT'" & _
                    " ORDER BY smd.[Location], sa.[StockDescription]"

            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(sql, conn)
                    ' The one parameter is used twice, in the outer WHERE and in the comment
                    ' subquery, so both are limited to the same order.
                    comm.Parameters.Add(New SqlParameter("@PurchaseOrderID", intPOID))
                    Using da As New SqlDataAdapter(comm)
                        dt = New DataTable("PurchaseOrderDetails")
                        ' An unknown order ID yields an empty table with the selected columns
                        ' rather than Nothing.
                        da.Fill(dt)
                    End Using
                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            ' Only SqlException is wrapped. Other exceptions reach the caller unchanged.
            Throw New ApplicationException("clsDBPurchaseOrderDetails.GetPurchaseOrderDetails: Error retrieving data from table ""PurchaseOrderDetails"": " & ex.Message, ex)
        End Try
        Return dt
    End Function


    ''' <summary>
    ''' Sets columns of the PurchaseOrderDetails row whose ID is lngID; each parameter's name, minus
    ''' its '@', is taken as the column name and its value as the new value.
    ''' </summary>
    Public Shared Sub Update(ByVal lngID As Long, ByVal ParamArray aspParams As SqlParameter())
        Dim lstParts As New List(Of String)
        For Each spParam As SqlParameter In aspParams
            ' Every name is checked before any connection is opened, so one bad name stops the
            ' whole update with nothing written.
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' For example a parameter '@ReceivedQty' becomes "[ReceivedQty] = @ReceivedQty"; the
            ' brackets quote the column, but the name itself is used as given.
            lstParts.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' With no parameters the SET list is empty, the statement does not parse, and the server's
        ' error arrives as the ApplicationException below.
        Dim strSQL As String = "UPDATE [PurchaseOrderDetails] SET " & String.Join(", ", lstParts.ToArray()) & " WHERE [ID] = @ID"

        Try
            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(strSQL, conn)
                    ' The row key is bound as BigInt to match the Long argument; the caller's
                    ' parameters follow under their own names.
                    comm.Parameters.Add("@ID", SqlDbType.BigInt).Value = lngID
                    For Each spParam As SqlParameter In aspParams
                        comm.Parameters.Add(spParam)
                    Next
                    comm.ExecuteNonQuery()
                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDbPurchaseOrderDetails.Update: Error updating record in table ""PurchaseOrderDetails"": " & ex.Message, ex)
        End Try
    End Sub

End Class
End Namespace
