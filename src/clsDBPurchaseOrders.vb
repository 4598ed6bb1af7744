' Reads, edits and deletes purchase order headers in the PurchaseOrders table. GetPurchaseOrders
' builds its WHERE clause from optional order number and supplier filters and returns matching
' active orders as a DataTable sorted by order number. Update changes the named columns of one
' order by ID, and DeletePO removes the row. Each method uses its own short-lived connection and
' wraps failures in an ApplicationException.
Imports System.Data.SqlClient
Namespace Valtatia.NexusMobilityAddon
Public Class clsDBPurchaseOrders

    ''' <summary>
    ''' strPONo and strSupplierName must not be Nothing, because Trim is called on them directly; an
    ''' empty or all-blank value means that field is not filtered.
    ''' </summary>
    Public Shared Function GetPurchaseOrders(ByVal strPONo As String, ByVal strSupplierName As String, ByVal blnIncludeReceivedPO As Boolean) As DataTable
        Dim dt As DataTable = Nothing
        Try
            Dim sql As String
            sql = "SELECT po.ID, po.OrderNo, po.SupplierCode, po.SupplierName, po.DeliveryDate, po.DeliveryName, po.DeliveryAddress1, po.DeliveryAddress2, po.DeliveryAddress3, po.DeliverySuburb, po.DeliveryPostCode, po.IsPicked" & _
                  " FROM PurchaseOrders as po" & _
                  " WHERE po.IsActive=1"

            ' Unless blnIncludeReceivedPO is True, only orders whose IsPicked is 0 are listed;
            ' rows with IsActive other than 1 are never returned.
            If Not blnIncludeReceivedPO Then
                sql = sql & " AND po.IsPicked=0"
            End If

            If strPONo.Trim.Length > 0 Then
                sql = sql & " AND po.[OrderNo] = @OrderNo"
            End If

            If strSupplierName.Trim.Length > 0 Then
                ' One parameter is compared against both supplier code and supplier name, so a
                ' single search text matches either column.
                sql = sql & " AND (po.[SupplierCode] LIKE @SupplierName OR po.[SupplierName] LIKE @SupplierName)"
            End If

            sql = sql & " ORDER BY po.OrderNo"

            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(sql, conn)
                    ' These conditions must mirror the ones that added the SQL text above;
                    ' otherwise the query names a parameter that was never added, or adds one it
                    ' never uses.
                    If strPONo.Trim.Length > 0 Then
                        comm.Parameters.Add(New SqlParameter("@OrderNo", strPONo))
                    End If
                    If strSupplierName.Trim.Length > 0 Then
                        ' The filter is wrapped in wildcards for a contains match, so "smith"
                        ' becomes "%smith%". The untrimmed value is sent, which means surrounding
                        ' spaces take part in the match.
                        comm.Parameters.Add(New SqlParameter("@SupplierName", "%" & strSupplierName & "%"))
                    End If

                    Using da As New SqlDataAdapter(comm)
                        dt = New DataTable("PurchaseOrders")
                        da.Fill(dt)
                    End Using

                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBPurchaseOrder.GetPurchaseOrder: Error retrieving data from table ""PurchaseOrders"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    Public Shared Sub Update(ByVal lngID As Long, ByVal ParamArray aspParams As SqlParameter())
        Dim lstParts As New List(Of String)
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' Each parameter becomes one assignment, for example @IsPicked gives [IsPicked] =
            ' @IsPicked, so parameter names must match column names exactly.
            lstParts.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        Dim strSQL As String = "UPDATE [PurchaseOrders] SET " & String.Join(", ", lstParts.ToArray()) & " WHERE [ID] = @ID"

        Try
            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(strSQL, conn)
                    comm.Parameters.Add("@ID", SqlDbType.BigInt).Value = lngID
                    For Each spParam As SqlParameter In aspParams
                        comm.Parameters.Add(spParam)
                    Next
                    comm.ExecuteNonQuery()
                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDbPurchaseOrders.Update: Error updating record in table ""PurchaseOrders"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub DeletePO(ByVal lngID As Long)

        Try
            ' The row is removed outright rather than having IsActive cleared. An ID with no
            ' matching row affects nothing and raises no error.
            Dim sql As String = "DELETE [PurchaseOrders] WHERE ID=@ID"

            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(sql, conn)
                    comm.Parameters.Add(New SqlParameter("@ID", lngID))
                    comm.ExecuteNonQuery()
                End Using
                conn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDBPurchaseOrders.DeletePO: " & ex.Message, ex)
        End Try
    End Sub
End Class
End Namespace
