' Stores the counted lines of a stocktake in the StocktakeDetails table. It can insert a line,
' list the lines of one stocktake, and check, change or remove one line by its ID. Insert creates
' the row's Guid on the client and returns it, and that Guid is the key that
' CheckStocktakeDetailExist, Update and Delete take. GetStocktakeDetails instead selects by
' StocktakeID, so all lines inserted with the same guidStocktakeID come back together. Each method
' opens and closes its own connection, so the only order needed is to insert a line before using
' its returned ID.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic
Imports System

Namespace Valtatia.NexusMobilityAddon
Public Class clsDBStocktakeDetails

#Region "Check Existing"
    ''' <summary>
    ''' COUNT always returns one row, so the scalar is a number: 0 when no row has the ID, giving
    ''' False. Unlike the other methods here, any exception, not only SqlException, is rewrapped as
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Function CheckStocktakeDetailExist(ByVal guidID As System.Guid) As Boolean
        Dim blExist As Boolean = False
        Try
            Dim strSQL As String = "Select Count(ID) FROM [StocktakeDetails] WHERE [ID]=@ID"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()

                Using statement As New SqlCommand(strSQL, connection)
                    statement.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = guidID
                    Dim obj As Object = statement.ExecuteScalar()
                    If Not obj Is Nothing Then
                        Dim intCount As Integer = CType(obj, Integer)
                        If intCount > 0 Then
                            blExist = True
                        End If
                    End If

                End Using

                connection.Close()
            End Using

            Return blExist
        Catch ex As Exception
            Throw New ApplicationException("clsDbStocktakeDetails.CheckStocktakeDetailExist: Error updating record in table ""StocktakeDetails"": " + ex.Message, ex)
        End Try
    End Function
#End Region '  Check Existing


#Region "Select"
    ''' <summary>
    ''' Returns the lines of one stocktake sorted by stock code, with a constant first column
    ''' ColumnEdit holding 'Edit' in every row. A stocktake with no lines gives an empty table.
    ''' </summary>
    Public Shared Function GetStocktakeDetails(ByVal guidStocktakeID As Guid) As DataTable
        Dim dtResults As DataTable

        Try
            Dim strSQL As String = "SELECT 'Edit' as [ColumnEdit], ID, StocktakeID, Warehouse, Location, Barcode, StockCode, StockDescription, Quantity, DateEntered  FROM StocktakeDetails"
            strSQL &= " WHERE StocktakeID=@StocktakeID"
            strSQL &= " ORDER BY [StockCode]"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()
                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add(New SqlParameter("@StocktakeID", guidStocktakeID))
                    Using adapter As New SqlDataAdapter(command)
                        dtResults = New DataTable("tbStocktakeDetails")
                        adapter.Fill(dtResults)
                    End Using
                End Using
                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBStocktakeDetails.GetStocktakeDetails: Error retrieving data from table ""tbStocktakeDetails"": " + ex.Message, ex)
        End Try
        Return dtResults
    End Function
#End Region '  Select

#Region "Insert"
    ''' <summary>
    ''' Every argument is optional data: a string that is Nothing, or a Nullable without a value, is
    ''' stored as SQL NULL, while an empty string is stored as an empty string. The returned Guid is
    ''' the new row's ID and is needed for later Update, Delete or CheckStocktakeDetailExist calls.
    ''' If the insert fails, the SqlException is rewrapped and no ID is returned.
    ''' </summary>
    Friend Shared Function Insert(ByVal guidStocktakeID As Nullable(Of Guid), ByVal strWarehouse As String, ByVal strLocation As String, ByVal strBarcode As String, _
 ByVal strStockCode As String, ByVal strStockDescription As String, ByVal decQuantity As Nullable(Of Decimal), ByVal dtDateEntered As Nullable(Of DateTime)) As Guid
        Dim guidID As System.Guid
        Try
            Dim strSQL As String = "INSERT INTO [StocktakeDetails] ([ID], [StocktakeID], [Warehouse], [Location], [Barcode], [StockCode], [StockDescription], [Quantity], [DateEntered]) " & _
 "VALUES (@ID, @StocktakeID, @Warehouse, @Location, @Barcode, @StockCode, @StockDescription, @Quantity, @DateEntered)"

            ' The key is made here rather than by the database, so the method knows the ID to
            ' return without reading it back.
            guidID = System.Guid.NewGuid()

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()

                Using statement As New SqlCommand(strSQL, connection)
                    statement.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = guidID
                    If Not guidStocktakeID.HasValue Then
                        ' DBNull.Value is needed to send NULL; a parameter whose Value is Nothing
                        ' counts as not supplied, and the command fails.
                        statement.Parameters.Add("@StocktakeID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@StocktakeID", SqlDbType.UniqueIdentifier).Value = guidStocktakeID
                    End If
                    If strWarehouse Is Nothing Then
                        statement.Parameters.Add("@Warehouse", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@Warehouse", SqlDbType.NVarChar).Value = strWarehouse
                    End If
                    If strLocation Is Nothing Then
                        statement.Parameters.Add("@Location", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@Location", SqlDbType.NVarChar).Value = strLocation
                    End If
                    If strBarcode Is Nothing Then
                        statement.Parameters.Add("@Barcode", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@Barcode", SqlDbType.NVarChar).Value = strBarcode
                    End If
                    If strStockCode Is Nothing Then
                        statement.Parameters.Add("@StockCode", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@StockCode", SqlDbType.NVarChar).Value = strStockCode
                    End If
                    If strStockDescription Is Nothing Then
                        statement.Parameters.Add("@StockDescription", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@StockDescription", SqlDbType.NVarChar).Value = strStockDescription
                    End If
                    If Not decQuantity.HasValue Then
                        statement.Parameters.Add("@Quantity", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@Quantity", SqlDbType.Decimal).Value = decQuantity
                    End If
                    If Not dtDateEntered.HasValue Then
                        statement.Parameters.Add("@DateEntered", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@DateEntered", SqlDbType.DateTime).Value = dtDateEntered
                    End If

                    statement.ExecuteNonQuery()
                End Using

                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDbStocktakeDetails.Insert: Error inserting record to table ""tbStocktakeDetails"": " + ex.Message, ex)
        End Try
        Return guidID
    End Function

#End Region '  Insert

#Region "Update"
    Friend Shared Sub Update(ByVal guidID As Guid, ByVal ParamArray aspParams() As SqlParameter)

        Dim lstColumns As New List(Of String)
        Dim strSQL As String

        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This ApplicationException is not caught by the SqlException handler below,
                    ' so it reaches the caller unwrapped, before any connection is opened.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                lstColumns.Add("[" + spParam.ParameterName.TrimStart("@"c) + "] = " + spParam.ParameterName)
            Next
            strSQL = "UPDATE [StocktakeDetails] SET " + String.Join(", ", lstColumns.ToArray()) + " WHERE [ID] = @ID"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = guidID
                    For Each spParam As SqlParameter In aspParams
                        ' The caller's SqlParameter objects are added directly, so none may
                        ' already belong to another command's collection, which raises
                        ' ArgumentException. None may be named @ID either, because that name is
                        ' already added for the WHERE clause.
                        command.Parameters.Add(spParam)
                    Next
                    command.ExecuteNonQuery()
                End Using

                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDbStocktakeDetails.Update: Error updating record in table ""StocktakeDetails"": " + ex.Message, ex)
        End Try
    End Sub
#End Region '  Update

#Region "Delete"
    ''' <summary>
    ''' Removes one line by its ID; AddWithValue infers a uniqueidentifier parameter from the Guid.
    ''' Deleting an ID that does not exist affects no rows and is not reported.
    ''' </summary>
    Friend Shared Sub Delete(ByVal guidID As Guid)
        Dim strSQL As String

        Try
            strSQL = "DELETE FROM [StocktakeDetails] WHERE [ID] = @ID"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.AddWithValue("@ID", guidID)
                    command.ExecuteNonQuery()
                End Using

                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDbStocktakeDetails.Delete: Error deleting data from table ""StocktakeDetails"": " + ex.Message, ex)
        End Try
    End Sub
#End Region '  Delete

End Class
End Namespace
