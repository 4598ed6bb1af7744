' Records goods received against purchase order lines in the PurchaseOrderRecevings table and
' changes those rows afterward. Insert adds one row from nullable values and returns the identity
' the database generated, which is the ID that Update later needs. Update sets only the columns
' the caller passes as SqlParameter objects. Each call opens and closes its own connection from
' g_strSQLConnectionString and rethrows database errors as an ApplicationException that keeps the
' original as its inner exception.
Imports System.Data.SqlClient
Namespace Valtatia.NexusMobilityAddon
Public Class clsDBPurchaseOrderReceivings

    ''' <summary>
    ''' Inserts a new record into the PurchaseOrderRecevings table of the database.
    ''' </summary>
    ''' <returns>The newly created ID of the record.</returns>
    Public Shared Function Insert(ByVal lngPurchaseOrderDetailID As Long?, ByVal decQuantity As Decimal?, ByVal dtDateEntered As Date?, ByVal blnIsExported As Boolean?) As Long
        Dim lngIdentity As Long
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO [PurchaseOrderRecevings] ([PurchaseOrderDetailID], [Quantity], [DateEntered], [IsExported]) VALUES (@PurchaseOrderDetailID, @Quantity, @DateEntered, @IsExported)"
            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(strSQL, conn)
                    ' ADO.NET treats a parameter whose Value is Nothing as not supplied, so each
                    ' missing argument is sent as DBNull.Value to store SQL NULL; the other three
                    ' columns follow the same pattern.
                    If lngPurchaseOrderDetailID Is Nothing Then
                        comm.Parameters.Add("@PurchaseOrderDetailID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@PurchaseOrderDetailID", SqlDbType.BigInt).Value = lngPurchaseOrderDetailID
                    End If
                    If decQuantity Is Nothing Then
                        comm.Parameters.Add("@Quantity", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@Quantity", SqlDbType.Decimal).Value = decQuantity
                    End If
                    If dtDateEntered Is Nothing Then
                        comm.Parameters.Add("@DateEntered", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@DateEntered", SqlDbType.DateTime).Value = dtDateEntered
                    End If
                    If blnIsExported Is Nothing Then
                        comm.Parameters.Add("@IsExported", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@IsExported", SqlDbType.Bit).Value = blnIsExported
                    End If
                    comm.ExecuteNonQuery()
                End Using
                ' This runs on the same open connection straight after the insert, because
                ' @@Identity reports the last identity value generated on the current connection;
                ' a new connection would not see the value.
                Using commIdentity As New SqlCommand("SELECT @@Identity", conn)
                    lngIdentity = commIdentity.ExecuteScalar
                End Using
                conn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderRecevings.Insert: Error inserting record to table ""PurchaseOrderRecevings"": " & ex.Message, ex)
        End Try
        Return lngIdentity
    End Function

    Public Shared Sub Update(ByVal lngID As Long, ByVal ParamArray aspParams As SqlParameter())
        Dim lstParts As New List(Of String)
        ' Each name must start with '@' and also serves as the column name, so a parameter named
        ' @IsExported becomes the clause [IsExported] = @IsExported. The check runs before any
        ' connection opens, so a bad name fails without touching the database.
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            lstParts.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' At least one parameter is needed, because with none the SET list is empty and the server
        ' rejects the statement.
        Dim strSQL As String = "UPDATE [PurchaseOrderRecevings] SET " & String.Join(", ", lstParts.ToArray()) & " WHERE [ID] = @ID"

        Try
            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(strSQL, conn)
                    comm.Parameters.Add("@ID", SqlDbType.BigInt).Value = lngID
                    For Each spParam As SqlParameter In aspParams
                        ' The caller's SqlParameter objects are attached directly, so each call
                        ' needs fresh instances; ADO.NET refuses a parameter that already belongs
                        ' to another command's collection.
                        comm.Parameters.Add(spParam)
                    Next
                    comm.ExecuteNonQuery()
                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBPurchaseOrderReceivings.Update: Error updating record in table ""PurchaseOrderRecevings"": " & ex.Message, ex)
        End Try
    End Sub
End Class
End Namespace
