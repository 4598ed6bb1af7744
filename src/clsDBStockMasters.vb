' Reads active stock items joined to their per-warehouse detail rows and returns them as
' DataTables, one row per matching detail row. Each lookup builds its SQL text and its parameter
' list from the same tests, so a filter's clause and its parameter are added together.
' IsOneWarehouse holds the warehouse test shared by the two string-keyed overloads. Every call
' opens its own connection from g_strSQLConnectionString and rewraps only SqlException as
' ApplicationException.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic
Imports System

Namespace Valtatia.NexusMobilityAddon
Public Class clsDBStockMasters

#Region "Select"
    ''' <summary>
    ''' True when the lookups filter on strWarehouse: a code such as "WH3" or a number greater than
    ''' zero. A blank, "0" (the lookup's "All") or a lower number returns rows from all warehouses.
    ''' </summary>
    Private Shared Function IsOneWarehouse(ByVal strWarehouse As String) As Boolean
        ' OrElse short-circuits, so the comparison runs only for numeric text, where Option Strict
        ' off converts the string to a number: "5" > 0 is True and "-1" > 0 is False. A code
        ' containing letters never reaches that conversion, which would otherwise throw
        ' InvalidCastException.
        Return strWarehouse <> "" AndAlso (Not IsNumeric(strWarehouse) OrElse strWarehouse > 0)
    End Function

    ''' <summary>
    ''' The scanned code is compared with the EAN barcode, the stock code and the TUN, so one scan
    ''' finds the item by any of them. Example: strWarehouse "0" and strEANBarcode "" add no filters
    ''' and return every active item's detail rows in all warehouses. strEANBarcode must not be
    ''' Nothing, since calling Trim on it would throw NullReferenceException.
    ''' </summary>
    Public Shared Function GetStockMasters(ByVal strWarehouse As String, ByVal strEANBarcode As String) As DataTable
        Dim dtStockMasters As DataTable

        Try
            Dim strSQL As String = "SELECT sm.StockCode, sm.StockEANBarcode, sm.StockTUN, smd.Location, sm.StockDescription, smd.QtyAvailable, smd.QtyOnHand, smd.Warehouse "
            strSQL &= " FROM StockMasters AS sm"
            ' The inner join leaves out stock items with no StockMasterDetails row and repeats an
            ' item once per detail row.
            strSQL &= " INNER JOIN StockMasterDetails AS smd ON sm.StockCode=smd.StockCode"
            strSQL &= " WHERE sm.IsActive=1"
            If IsOneWarehouse(strWarehouse) Then
                strSQL &= " AND smd.Warehouse=@Warehouse"
            End If
            If (strEANBarcode.Trim.Length > 0) Then
                ' The TUN test reuses @StockEANBarcode, so the scanned value is bound under two
                ' parameter names only.
                strSQL &= " AND (sm.[StockEANBarcode] = @StockEANBarcode OR sm.[StockCode] = @StockCode OR sm.[StockTUN] = @StockEANBarcode)"
            End If
            strSQL &= " ORDER BY smd.Warehouse, sm.StockDescription"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()
                Using command As New SqlCommand(strSQL, connection)
                    ' These tests must stay identical to the ones that built strSQL: a clause
                    ' whose parameter is not added makes the server reject the command, and the
                    ' caller sees an ApplicationException.
                    If IsOneWarehouse(strWarehouse) Then
                        command.Parameters.Add(New SqlParameter("@Warehouse", strWarehouse))
                    End If
                    If (strEANBarcode.Trim.Length > 0) Then
                        ' Trim only decides whether the filter applies; the argument is bound as
                        ' passed, so surrounding spaces take part in the equality match.
                        command.Parameters.Add(New SqlParameter("@StockEANBarcode", strEANBarcode))
                        command.Parameters.Add(New SqlParameter("@StockCode", strEANBarcode))
                    End If

                    Using adapter As New SqlDataAdapter(command)
                        dtStockMasters = New DataTable("StockMasters")
                        adapter.Fill(dtStockMasters)
                    End Using

                End Using
                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsStockMasters.GetStockMasters: Error retrieving data from table ""StockMasters"": " + ex.Message, ex)
        End Try
        ' Reached only after Fill succeeds, since a caught SqlException is rethrown; no match
        ' gives an empty table that still has the selected columns.
        Return dtStockMasters
    End Function

    ''' <summary>
    ''' Adds a description filter to the two-argument lookup, plus a first column ColumnDetails
    ''' holding the text 'Details' in every row; description also comes before location in the
    ''' column order. strDesc must not be Nothing either.
    ''' </summary>
    Public Shared Function GetStockMasters(ByVal strWarehouse As String, ByVal strEANBarcode As String, ByVal strDesc As String) As DataTable
        Dim dtStockMasters As DataTable

        Try
            Dim strSQL As String = "SELECT 'Details' as  [ColumnDetails], sm.StockCode, sm.StockEANBarcode, sm.StockTUN, sm.StockDescription, smd.Location, smd.QtyAvailable, smd.QtyOnHand, smd.Warehouse "
            strSQL &= " FROM StockMasters AS sm"
            strSQL &= " INNER JOIN StockMasterDetails AS smd ON sm.StockCode=smd.StockCode"
            strSQL &= " WHERE sm.IsActive=1"
            If IsOneWarehouse(strWarehouse) Then
                strSQL &= " AND smd.Warehouse=@Warehouse"
            End If
            If (strEANBarcode.Trim.Length > 0) Then
                strSQL &= " AND (sm.[StockEANBarcode] = @StockEANBarcode OR sm.[StockCode] = @StockCode OR sm.[StockTUN] = @StockEANBarcode)"
            End If
            If (strDesc.Trim.Length > 0) Then
                strSQL &= " AND sm.[StockDescription] LIKE @StockDescription"
            End If
            strSQL &= " ORDER BY smd.Warehouse, sm.StockDescription"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()
                Using command As New SqlCommand(strSQL, connection)
                    If IsOneWarehouse(strWarehouse) Then
                        command.Parameters.Add(New SqlParameter("@Warehouse", strWarehouse))
                    End If
                    If (strEANBarcode.Trim.Length > 0) Then
                        command.Parameters.Add(New SqlParameter("@StockEANBarcode", strEANBarcode))
                        command.Parameters.Add(New SqlParameter("@StockCode", strEANBarcode))
                    End If
                    If (strDesc.Trim.Length > 0) Then
                        ' Wrapping in % gives a contains match: "bolt" becomes "%bolt%" and finds
                        ' any description containing it. A % or _ typed by the user still acts as
                        ' a LIKE wildcard.
                        command.Parameters.Add(New SqlParameter("@StockDescription", "%" & strDesc & "%"))
                    End If

                    Using adapter As New SqlDataAdapter(command)
                        dtStockMasters = New DataTable("StockMasters")
                        adapter.Fill(dtStockMasters)
                    End Using

                End Using
                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsStockMasters.GetStockMasters: Error retrieving data from table ""StockMasters"": " + ex.Message, ex)
        End Try
        Return dtStockMasters
    End Function

    ''' <summary>
    ''' Exact stock-code lookup with a numeric warehouse: intWarehouse 0 or below means all
    ''' warehouses. A blank strStockCode drops the code filter and returns every active item, so a
    ''' single-item lookup needs a non-blank code.
    ''' </summary>
    Public Shared Function GetStockMastersByCode(ByVal intWarehouse As Int32, ByVal strStockCode As String) As DataTable
        Dim dtStockMasters As DataTable

        Try
            Dim strSQL As String = "SELECT sm.StockCode, sm.StockEANBarcode, sm.StockTUN, sm.StockDescription, smd.Location, smd.QtyAvailable, smd.QtyOnHand, smd.Warehouse "
            strSQL &= " FROM StockMasters AS sm"
            strSQL &= " INNER JOIN StockMasterDetails AS smd ON sm.StockCode=smd.StockCode"
            strSQL &= " WHERE sm.IsActive=1"
            If intWarehouse > 0 Then
                strSQL &= " AND smd.Warehouse=@Warehouse"
            End If
            If (strStockCode.Trim.Length > 0) Then
                strSQL &= " AND sm.[StockCode] = @StockCode"
            End If
            strSQL &= " ORDER BY smd.Warehouse, sm.StockDescription"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()
                Using command As New SqlCommand(strSQL, connection)
                    If intWarehouse > 0 Then
                        command.Parameters.Add(New SqlParameter("@Warehouse", intWarehouse))
                    End If
                    If (strStockCode.Trim.Length > 0) Then
                        command.Parameters.Add(New SqlParameter("@StockCode", strStockCode))
                    End If

                    Using adapter As New SqlDataAdapter(command)
                        dtStockMasters = New DataTable("StockMasters")
                        adapter.Fill(dtStockMasters)
                    End Using

                End Using
                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsStockMasters.GetStockMasters: Error retrieving data from table ""StockMasters"": " + ex.Message, ex)
        End Try
        Return dtStockMasters
    End Function

#End Region '  Select

End Class
End Namespace
