' Writes stock quantity adjustments to the StockAdjustments table. Insert takes warehouse, stock
' code, quantity and descriptive fields, writes one row, and then reads back on the same
' connection the identity the database assigned, which it returns to the caller.
Imports System.Data.SqlClient

Namespace Valtatia.NexusMobilityAddon
Public Class clsDBStockAdjustments

    ''' <summary>
    ''' Inserts a new record into the StockAdjustments table of the database.
    ''' </summary>
    ''' <returns>The newly created ID of the record.</returns>
    Public Shared Function Insert(ByVal strWarehouse As String, ByVal strStockCode As String, ByVal decQuantity As Decimal?, ByVal strReference As String, ByVal strNotes As String, ByVal strDateEntered As String, ByVal blnIsExported As Boolean?) As Long
        Dim lngIdentity As Long
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO [StockAdjustments] ([Warehouse], [StockCode], [Quantity], [Reference], [Notes], [DateEntered], [IsExported]) VALUES (@Warehouse, @StockCode, @Quantity, @Reference, @Notes, @DateEntered, @IsExported)"
            Using conn As New SqlConnection(g_strSQLConnectionString)
                conn.Open()
                Using comm As New SqlCommand(strSQL, conn)

                    ' DBNull.Value is used because ADO.NET treats a parameter whose value is
                    ' Nothing as one that was never supplied.
                    If strWarehouse Is Nothing Then
                        comm.Parameters.Add("@Warehouse", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@Warehouse", SqlDbType.VarChar).Value = strWarehouse
                    End If
                    If strStockCode Is Nothing Then
                        comm.Parameters.Add("@StockCode", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@StockCode", SqlDbType.VarChar).Value = strStockCode
                    End If
                    If decQuantity Is Nothing Then
                        comm.Parameters.Add("@Quantity", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@Quantity", SqlDbType.Decimal).Value = decQuantity
                    End If
                    If strReference Is Nothing Then
                        comm.Parameters.Add("@Reference", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@Reference", SqlDbType.VarChar).Value = strReference
                    End If
                    If strNotes Is Nothing Then
                        comm.Parameters.Add("@Notes", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@Notes", SqlDbType.VarChar).Value = strNotes
                    End If
                    ' DateEntered arrives as a string and is bound as VarChar, so any conversion
                    ' to the column's type happens on the server, and the caller must supply text
                    ' in a format the server accepts.
                    If strDateEntered Is Nothing Then
                        comm.Parameters.Add("@DateEntered", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@DateEntered", SqlDbType.VarChar).Value = strDateEntered
                    End If
                    If blnIsExported Is Nothing Then
                        comm.Parameters.Add("@IsExported", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        comm.Parameters.Add("@IsExported", SqlDbType.Bit).Value = blnIsExported
                    End If
                    comm.ExecuteNonQuery()
                End Using
                ' This runs on the same connection directly after the insert, because @@Identity
                ' returns the last identity produced on the current connection.
                Using commIdentity As New SqlCommand("SELECT @@Identity", conn)
                    lngIdentity = commIdentity.ExecuteScalar
                End Using
                conn.Close()
            End Using
        Catch ex As SqlException
            ' Only SqlException is wrapped here; other exceptions reach the caller unchanged.
            Throw New ApplicationException("clsDbStockAdjustments.Insert: Error inserting record to table ""StockAdjustments"": " & ex.Message, ex)
        End Try
        Return lngIdentity
    End Function

End Class
End Namespace
