' Writes one label print job row into the SQL Server table [LabelPrintJobs] and returns the
' identity value the server generated for it. Insert builds a fixed parameterised statement and
' binds every argument, turning Nothing into a database NULL. It runs the insert and then reads
' @@Identity on the same open connection before closing it. Any failure along the way is rethrown
' as an ApplicationException that wraps the original.
Imports System.Data.SqlClient
Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Holds only a shared method and no instance state, so callers use clsDBLabelPrintJobs.Insert
''' without creating an object.
''' </summary>
Public Class clsDBLabelPrintJobs

  ' *******************************************************************************************************************************
  ' * Table:     [LabelPrintJobs] 
  ' *
  ' * Function:  Insert
  ' *
  ' * Purpose:   Insert a record into the [LabelPrintJobs] table.
  ' *
  ' * Exceptions: ApplicationException
  ' *
  ' *******************************************************************************************************************************
  Public Shared Function Insert( _
						ByVal strStockCode As String, _
						ByVal strStockEANBarcode As String, _
						ByVal strStockLocation As String, _
						ByVal intQuantity As Nullable(Of Integer), _
						ByVal strReference As String, _
						ByVal dtDateEntered As Nullable(Of Date), _
						ByVal blnIsPrinted As Nullable(Of Boolean) _
					) As Long

    Dim sSQL As String
    ' Starts at 0 and is returned only after both commands succeed; every failure leaves through
    ' the Catch instead.
    Dim lngIdentity As Long

    Try

      ' Insert a record into the [LabelPrintJobs] using a parameterised insert statement.
      ' ----------------------------------------------------------------------------------

      sSQL = "INSERT INTO [LabelPrintJobs] (" _
																								& "[StockCode], " _
																								& "[StockEANBarcode], " _
																								& "[StockLocation], " _
																								& "[Quantity], " _
																								& "[Reference], " _
																								& "[DateEntered], " _
																								& "[IsPrinted]" _
																				& ") VALUES (" _
																								& "@StockCode, " _
																								& "@StockEANBarcode, " _
																								& "@StockLocation, " _
																								& "@Quantity, " _
																								& "@Reference, " _
																								& "@DateEntered, " _
																								& "@IsPrinted" _
																				& ")"

      ' Each call opens its own connection from the global g_strSQLConnectionString; the Using
      ' block disposes it even when a later step throws.
      Using conn As New SqlConnection(g_strSQLConnectionString)

        conn.Open()

        ' INSERT the record into the [LabelPrintJobs] table.
        ' ------------------------------------------------------------

        Using cmdSQL As New SqlCommand(sSQL, conn)

          ' Nothing is mapped to DBNull.Value because ADO.NET treats a parameter whose Value is
          ' Nothing as not supplied rather than as NULL, and the command would then fail.
          If strStockCode Is Nothing Then
            cmdSQL.Parameters.Add("@StockCode", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdSQL.Parameters.Add("@StockCode", SqlDbType.NVarChar).Value = strStockCode
          End If
          If strStockEANBarcode Is Nothing Then
            cmdSQL.Parameters.Add("@StockEANBarcode", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdSQL.Parameters.Add("@StockEANBarcode", SqlDbType.NVarChar).Value = strStockEANBarcode
          End If
          If strStockLocation Is Nothing Then
            cmdSQL.Parameters.Add("@StockLocation", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdSQL.Parameters.Add("@StockLocation", SqlDbType.NVarChar).Value = strStockLocation
          End If
          ' For a Nullable, Is Nothing tests HasValue; when a value is present, the boxed Integer
          ' is what goes into the Int parameter.
          If intQuantity Is Nothing Then
            cmdSQL.Parameters.Add("@Quantity", SqlDbType.Int).Value = DBNull.Value
          Else
            cmdSQL.Parameters.Add("@Quantity", SqlDbType.Int).Value = intQuantity
          End If
          If strReference Is Nothing Then
            cmdSQL.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdSQL.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
          End If
          If dtDateEntered Is Nothing Then
            cmdSQL.Parameters.Add("@DateEntered", SqlDbType.DateTime).Value = DBNull.Value
          Else
            cmdSQL.Parameters.Add("@DateEntered", SqlDbType.DateTime).Value = dtDateEntered
          End If
          If blnIsPrinted Is Nothing Then
            cmdSQL.Parameters.Add("@IsPrinted", SqlDbType.Bit).Value = DBNull.Value
          Else
            cmdSQL.Parameters.Add("@IsPrinted", SqlDbType.Bit).Value = blnIsPrinted
          End If

          ' Execute the INSERT statement.
          ' ----------------------------------------------

          cmdSQL.ExecuteNonQuery()

        End Using

        ' @@Identity is scoped to the session, so it must be read on this same connection right
        ' after the insert. If the row got key 42, ExecuteScalar returns a numeric 42, which is
        ' implicitly converted to 42 as Long. A DBNull result would fail that conversion and end
        ' up in the Catch below.
        Using cmdSQL As New SqlCommand("SELECT @@Identity", conn)

          ' Get the auto-generated key from the insert, so it can be returned to the caller.
          ' ---------------------------------------------------------------------------------

          lngIdentity = cmdSQL.ExecuteScalar()

        End Using

        conn.Close()

      End Using

    Catch ex As Exception

      ' Covers every step from opening the connection to reading the identity, keeps the original
      ' exception as InnerException, and prefixes its message with the method and table name.
      Throw New ApplicationException("clsDbLabelPrintJobs.Insert: Error inserting record to table ""LabelPrintJobs"": " & ex.Message, ex)

    End Try

    ' Reached only when nothing threw, so the caller gets either the generated key or an
    ' ApplicationException.
    Return lngIdentity

  End Function

End Class
End Namespace
