' Reads and maintains sales order headers in the SalesOrders table. GetSalesOrders lists active
' orders filtered by order number and customer, GetLockedBy reports the LockedBy value of one
' order, Update writes chosen columns by ID, and DeleteSO removes an order. The methods share no
' state, and each opens its own connection. GetSalesOrders returns a DataTable and GetLockedBy
' returns a string.
Imports System.Data.SqlClient
Namespace Valtatia.NexusMobilityAddon
Public Class clsDBSalesOrders

    ''' <summary>
    ''' As with the purchase order query, both string arguments must be non-Nothing, and a blank or
    ''' whitespace-only value leaves that filter off.
    ''' </summary>
    Public Shared Function GetSalesOrders(ByVal strSONo As String, ByVal strCustomerName As String, ByVal blnIncludePickedSO As Boolean) As DataTable

        Dim dt As DataTable = Nothing
        Try
            Dim sql As String
            sql = "SELECT so.ID, so.OrderNo, so.DebtorCode, so.DebtorName, so.DeliveryDate, so.DeliveryName, so.DeliveryAddress1, so.DeliveryAddress2, so.DeliveryAddress3, so.DeliverySuburb, so.DeliveryPostCode, so.IsPicked" & _
                  " FROM SalesOrders as so" & _
                  " WHERE so.IsActive=1"

            ' Unless blnIncludePickedSO is True, orders already marked IsPicked are excluded;
            ' inactive orders are excluded in every case.
            If Not blnIncludePickedSO Then
                sql = sql & " AND so.IsPicked=0"
            End If

            If strSONo.Trim.Length > 0 Then
                sql = sql & " AND so.[OrderNo] = @OrderNo"
            End If

            If strCustomerName.Trim.Length > 0 Then
                ' The customer text is matched against both the debtor code and the debtor name.
                sql = sql & " AND (so.[DebtorCode] LIKE @CustomerName OR so.[DebtorName] LIKE @CustomerName)"
            End If

            sql = sql & " ORDER BY so.OrderNo"

            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(sql, conn)
                    ' Parameters are added under the same conditions that added their placeholders
                    ' to the SQL text, which keeps the two in step.
                    If strSONo.Trim.Length > 0 Then
                        comm.Parameters.Add(New SqlParameter("@OrderNo", strSONo))
                    End If
                    If strCustomerName.Trim.Length > 0 Then
                        ' The text is wrapped in wildcards for a contains search, so "Jo" becomes
                        ' "%Jo%" and can match a debtor name such as "Jones".
                        comm.Parameters.Add(New SqlParameter("@CustomerName", "%" & strCustomerName & "%"))
                    End If

                    Using da As New SqlDataAdapter(comm)
                        dt = New DataTable("SalesOrders")
                        da.Fill(dt)
                    End Using

                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBSalesOrders.GetSalesOrders: Error retrieving data from table ""SalesOrders"": " & ex.Message, ex)
        End Try
        Return dt

    End Function

    ''' <summary>
    ''' Returns the LockedBy value of the active order with this ID, or an empty string when the
    ''' order is missing, inactive or has no LockedBy value.
    ''' </summary>
    Public Shared Function GetLockedBy(ByVal lngOrderID As Long) As String
        Dim strLockBy As String = ""
        Try
            Dim sql As String
            sql = "SELECT Top 1 LockedBy FROM [SalesOrders] WHERE IsActive=1 AND ID=@ID"

            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(sql, conn)
                    comm.Parameters.Add(New SqlParameter("@ID", lngOrderID))
                    Dim objLockBy As Object = comm.ExecuteScalar
                    ' ExecuteScalar gives Nothing when no row matches and DBNull.Value when the
                    ' column is NULL, and both leave the empty string in place. Concatenating with
                    ' "" turns any other value into its string form.
                    If Not objLockBy Is Nothing Then
                        If objLockBy IsNot DBNull.Value Then
                            strLockBy = objLockBy & ""
                        End If
                    End If
                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBTransactionFiles.GetFileProcessedTime: Error retrieving data from table ""TransactionFiles"": " & ex.Message, ex)
        End Try
        Return strLockBy
    End Function

    Public Shared Sub Update(ByVal lngID As Long, ByVal ParamArray aspParams As SqlParameter())
        Dim lstParts As New List(Of String)
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' Each parameter name becomes a column assignment, so @LockedBy turns into [LockedBy]
            ' = @LockedBy; a name without '@' is rejected before the database is contacted.
            lstParts.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' Callers must supply at least one parameter, otherwise the SET list is empty and the
        ' statement fails on the server.
        Dim strSQL As String = "UPDATE [SalesOrders] SET " & String.Join(", ", lstParts.ToArray()) & " WHERE [ID] = @ID"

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
            Throw New ApplicationException("clsDbSalesOrders.Update: Error updating record in table ""SalesOrders"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub DeleteSO(ByVal lngID As Long)

        Try
            ' The row is deleted permanently instead of having IsActive cleared. Any exception,
            ' not only SqlException, comes back wrapped with the method name.
            Dim sql As String = "DELETE [SalesOrders] WHERE ID=@ID"

            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(sql, conn)
                    comm.Parameters.Add(New SqlParameter("@ID", lngID))
                    comm.ExecuteNonQuery()
                End Using
                conn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDBSalesOrders.DeleteSO: " & ex.Message, ex)
        End Try
    End Sub
End Class
End Namespace
