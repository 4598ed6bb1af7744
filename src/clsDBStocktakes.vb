' Keeps the stocktake headers in the Stocktakes table: it can create one, check that one exists,
' list the open ones and change chosen columns of one. Insert generates and returns the header's
' Guid, which is the key for CheckStocktakeExist and Update and the value that StocktakeDetails
' lines carry as their StocktakeID. GetAllStocktakes lists only headers with IsFinished=0 and
' IsActive=1, so setting IsFinished to True or IsActive to False through Update drops a stocktake
' from that list.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic
Imports System

Namespace Valtatia.NexusMobilityAddon
Public Class clsDBStocktakes

#Region "Check Existing"
    ''' <summary>
    ''' COUNT returns one row even for an unknown ID, so the result is 0 and False rather than no
    ''' value. Only SqlException is rewrapped here; other exceptions reach the caller unchanged.
    ''' </summary>
    Friend Shared Function CheckStocktakeExist(ByVal guidID As System.Guid) As Boolean
        Dim blExist As Boolean = False
        Try
            Dim strSQL As String = "Select Count(ID) FROM [Stocktakes] WHERE [ID]=@ID"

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

        Catch ex As SqlException
            Throw New ApplicationException("clsDBStocktakes.CheckStocktakeExist: Error updating record in table ""Stocktakes"": " + ex.Message, ex)
        End Try
        Return blExist
    End Function
#End Region '  Check Existing

#Region "Select"
    ''' <summary>
    ''' Lists open, active stocktakes oldest first, with constant ColumnEdit and ColumnDelete
    ''' columns holding 'Edit' and 'Delete' in each row. The optional strReference is a contains
    ''' match, so "A1" becomes "%A1%", and a blank or all-space value lists every open stocktake.
    ''' Passing Nothing as strReference would throw NullReferenceException at Trim.
    ''' </summary>
    Public Shared Function GetAllStocktakes(Optional ByVal strReference As String = "") As DataTable
        Dim dtStocktakes As DataTable

        Try
            Dim strSQL As String = "SELECT 'Edit' as [ColumnEdit], 'Delete' as [ColumnDelete], ID, Warehouse, Location, Reference, IsFinished, IsExported, DateEntered, DateFinished FROM Stocktakes"
            ' Both flags must match: a finished or inactive stocktake never appears here, whatever
            ' its reference. A row with NULL in either flag is also left out, since NULL=0 is not
            ' true.
            strSQL &= " WHERE IsFinished=0 AND IsActive=1"
            If strReference.Trim.Length > 0 Then
                strSQL &= " AND [Reference] LIKE @Reference"
            End If
            strSQL &= " ORDER BY [DateEntered]"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()
                Using command As New SqlCommand(strSQL, connection)
                    If strReference.Trim.Length > 0 Then
                        command.Parameters.Add(New SqlParameter("@Reference", "%" + strReference + "%"))
                    End If
                    Using adapter As New SqlDataAdapter(command)
                        dtStocktakes = New DataTable("tbStocktakes")
                        adapter.Fill(dtStocktakes)
                    End Using
                End Using
                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBStocktakes.GetAllStocktakes: Error retrieving data from table ""Stocktakes"": " + ex.Message, ex)
        End Try
        Return dtStocktakes
    End Function

#End Region '  Select

#Region "Insert"
    ''' <summary>
    ''' All values are optional: strings that are Nothing and Nullables without a value become SQL
    ''' NULL. A header inserted with IsFinished or IsActive left NULL, or with IsFinished True, is
    ''' not listed by GetAllStocktakes, so an open stocktake needs IsActive True and IsFinished
    ''' False to appear there.
    ''' </summary>
    Friend Shared Function Insert(ByVal strWarehouse As String, ByVal strLocation As String, ByVal strReference As String, ByVal blnIsActive As Nullable(Of Boolean), ByVal blnIsFinished As Nullable(Of Boolean), ByVal blnIsExported As Nullable(Of Boolean), ByVal dtDateEntered As Nullable(Of DateTime), ByVal dtDateFinished As Nullable(Of DateTime)) As Guid

        Dim guidID As Guid
        Try
            Dim strSQL As String = "INSERT INTO [Stocktakes] ([ID], [Warehouse], [Location], [Reference], [IsActive] , [IsFinished], [IsExported], [DateEntered], [DateFinished]) " & _
 "VALUES (@ID, @Warehouse, @Location, @Reference, @IsActive, @IsFinished, @IsExported, @DateEntered, @DateFinished)"

            ' The ID is made on the client so the same value can be written and returned without
            ' reading it back.
            guidID = System.Guid.NewGuid()

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()

                Using statement As New SqlCommand(strSQL, connection)
                    statement.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = guidID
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
                    If strReference Is Nothing Then
                        statement.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
                    End If
                    If Not blnIsActive.HasValue Then
                        statement.Parameters.Add("@IsActive", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        ' Assigning the Nullable boxes its underlying Boolean, which the Bit
                        ' parameter sends as 1 or 0.
                        statement.Parameters.Add("@IsActive", SqlDbType.Bit).Value = blnIsActive
                    End If
                    If Not blnIsFinished.HasValue Then
                        statement.Parameters.Add("@IsFinished", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@IsFinished", SqlDbType.Bit).Value = blnIsFinished
                    End If
                    If Not blnIsExported.HasValue Then
                        statement.Parameters.Add("@IsExported", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@IsExported", SqlDbType.Bit).Value = blnIsExported
                    End If
                    If Not dtDateEntered.HasValue Then
                        statement.Parameters.Add("@DateEntered", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@DateEntered", SqlDbType.DateTime).Value = dtDateEntered
                    End If
                    If Not dtDateFinished.HasValue Then
                        statement.Parameters.Add("@DateFinished", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        statement.Parameters.Add("@DateFinished", SqlDbType.DateTime).Value = dtDateFinished
                    End If

                    statement.ExecuteNonQuery()
                End Using

                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBStocktakes.Insert: Error inserting record to table ""tbStocktakes"": " + ex.Message, ex)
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
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                ' The column name is wrapped in brackets but otherwise taken unchanged from the
                ' parameter name, so it must match a real column of Stocktakes.
                lstColumns.Add("[" + spParam.ParameterName.TrimStart("@"c) + "] = " + spParam.ParameterName)
            Next
            strSQL = "UPDATE [Stocktakes] SET " + String.Join(", ", lstColumns.ToArray()) + " WHERE [ID] = @ID"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = guidID
                    For Each spParam As SqlParameter In aspParams
                        ' Each SqlParameter can belong to only one command, so callers must build
                        ' new parameter objects for every call.
                        command.Parameters.Add(spParam)
                    Next
                    command.ExecuteNonQuery()
                End Using

                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBStocktakes.Update: Error updating record in table ""Stocktakes"": " + ex.Message, ex)
        End Try
    End Sub
#End Region '  Update
End Class
End Namespace
