' A mobile form for finding, creating, opening, renaming and deactivating stocktakes. A search
' loads matching rows into m_dtData and binds it to the grid. Every other action reads rows either
' by grid position or through m_dtData.DefaultView, so a search must run before the grid has
' anything to act on. Once a details dialog closes with OK, the search is repeated to refresh the
' list. Deletes and renames update the database first and then patch the local row, so the grid
' changes without a new query.
Imports Valtatia.Utilities.MSSQLMgr
Imports System.Data.SqlClient
Imports System.Windows.Forms.MessageBox
Imports DataGridCustomColumns

Namespace Valtatia.NexusMobilityAddon
Public Class frmStocktakeSearch
    Private m_blnExpanded As Boolean = False
    Private m_gvLocationOri As Point
    Private m_gvLocationSize As Size
    Private m_dtData As DataTable
    ''' <summary>
    ''' Custom column shown as the first grid column; clicking its cells is handled in
    ''' gridView_MouseDown, and its SetCellFormat event sets the cell colour.
    ''' </summary>
    Private WithEvents m_colEdit As New FormattableTextBoxColumn

    ''' <summary>
    ''' The order in which styles are added fixes the column indices that btnSelect_Click and
    ''' gridView_MouseDown rely on: 0 edit, 1 ID, 2 date, 3 reference.
    ''' </summary>
    Private Sub IniDataGridStyle()
        With m_colEdit
            .HeaderText = ""
            .MappingName = "ColumnEdit"
            .NullText = ""
            .Width = 40
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colEdit)
        With DataGridTextBoxColumn1
            .Format = ""
            .FormatInfo = Nothing
            .MappingName = "ID"
            .NullText = ""
            ' Zero width hides the ID while keeping it at column index 1 so it can still be read
            ' from the grid.
            .Width = 0
        End With
        With DataGridTextBoxColumn2
            .Format = "dd/MM/yyyy"
            .FormatInfo = Nothing
            .HeaderText = "Date"
            .MappingName = "DateEntered"
            .NullText = ""
            .Width = 100
        End With
        With DataGridTextBoxColumn3
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Reference"
            .MappingName = "Reference"
            .NullText = ""
            .Width = 150
        End With
        DataGridTableStyle1.GridColumnStyles.Add(DataGridTextBoxColumn1)
        DataGridTableStyle1.GridColumnStyles.Add(DataGridTextBoxColumn2)
        DataGridTableStyle1.GridColumnStyles.Add(DataGridTextBoxColumn3)
        ' A DataGrid applies a table style only when this matches the TableName of the bound
        ' DataTable.
        DataGridTableStyle1.MappingName = "tbStocktakes"
    End Sub

    Private Sub frmStocktakeSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The row height must be set before the styles are added so it takes effect for the
            ' whole grid.
            gridView.PreferredRowHeight = g_intGridRowHeight
            IniDataGridStyle()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmStocktakeSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Setting DialogResult on a modal form closes it and returns Cancel to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub


    Private Sub btnInputReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputReference.Click
        With Me.txtReference
            Using newForm As New frmInputValue("Please enter Reference:", .Text)
                If newForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The text box is updated only on OK, so a cancelled dialog leaves the old
                    ' reference unchanged.
                    .Text = CStr(newForm.InputValue)
                End If
            End Using
        End With
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            Me.lblStatus.Visible = True
            ' DoEvents lets the status label paint before the query blocks the UI thread; the
            ' Finally block hides it again even if the query fails.
            Application.DoEvents()

            Dim intRowCount As Integer = 0
            Dim strReference As String = txtReference.Text.Trim

            intRowCount = 0
            m_dtData = clsDBStocktakes.GetAllStocktakes(strReference)
            gridView.DataSource = m_dtData
            intRowCount = m_dtData.Rows.Count
            lblTotalRecord.Text = intRowCount.ToString
            ' Select stays disabled when the search returns nothing, so it cannot be used against
            ' an empty grid.
            If intRowCount = 0 Then
                btnSelect.Enabled = False
            Else
                btnSelect.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            Me.lblStatus.Visible = False
            Application.DoEvents()
        End Try
    End Sub

    Private Sub btnCreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateNew.Click
        Try

            Dim strLocation As String = ""
            Dim strReference As String = ""

            Using newForm As New frmInputValue("Please enter the Reference for this Stocktake:", "")
                If newForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strReference = CStr(newForm.InputValue)

                    ' The current time is captured once and passed both to the insert and to the
                    ' details form, so the two show the same timestamp.
                    Dim dtCurrentDate As DateTime = DateTime.UtcNow

                    Dim myID As Guid = clsDBStocktakes.Insert(g_strWarehouseID, strLocation, strReference, True, False, False, dtCurrentDate, Nothing)

                    Using stocktakeForm As New frmStocktakeDetails(myID, strReference, dtCurrentDate)
                        If stocktakeForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' Repeats the search with whatever is currently in txtReference, so
                            ' the new stocktake appears only if it matches that filter.
                            btnSearch_Click(Nothing, Nothing)
                        End If
                    End Using


                End If
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnDeleteStocktake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteStocktake.Click

        Dim intSelectedRow As Integer = gridView.CurrentRowIndex
        If intSelectedRow < 0 Then
            MessageBox.Show("Please select a row first!", "Information")
            Exit Sub
        End If

        Dim intAnswer As Integer = MessageBox.Show("Are you sure you want to delete this Stocktake?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If intAnswer = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' The grid row index is mapped through DefaultView, not Rows, because the grid displays
        ' the view.
        Dim row As DataRow = m_dtData.DefaultView(intSelectedRow).Row
        Dim guidID As Guid = CType(row.Item("ID"), Guid)
        ' Deactivation is a soft delete: IsActive is cleared in the database and the row is only
        ' removed from the local table.
        clsDBStocktakes.Update(guidID, New SqlParameter("@IsActive", False))
        row.Delete()
        ' Deleted rows drop out of DefaultView, so its count gives the remaining total; for
        ' example, 5 rows with one deleted shows 4.
        lblTotalRecord.Text = m_dtData.DefaultView.Count.ToString
    End Sub

    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click

        ' Switches between two layouts that share the same bottom edge. Collapsed starts at y 137
        ' with height 154, and expanded starts at y 29 with height 262; both end at y 291.
        If m_blnExpanded = True Then
            btnExpand.Location = New Point(219, 111)
            btnExpand.Text = "^"
            gridView.Location = New Point(5, 137)
            gridView.Size = New Size(232, 154)
            gridView.BringToFront()
            m_blnExpanded = False
        Else
            btnExpand.Location = New Point(219, 3)
            btnExpand.Text = "v"
            gridView.Location = New Point(5, 29)
            gridView.Size = New Size(232, 262)
            gridView.BringToFront()
            m_blnExpanded = True
        End If
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim intSelectedRow As Integer = gridView.CurrentRowIndex
        If intSelectedRow < 0 Then
            MessageBox.Show("Please select a row first!", "Information")
            Exit Sub
        End If

        ' Indices follow the order set in IniDataGridStyle: 1 is the hidden ID, 2 is the date and
        ' 3 is the reference.
        Dim guidID As Guid = CType(gridView(intSelectedRow, 1), Guid)
        Dim dtDate As DateTime = CType(gridView(intSelectedRow, 2), DateTime)
        Dim strReference As String = gridView(intSelectedRow, 3).ToString

        Using newForm As New frmStocktakeDetails(guidID, strReference, dtDate)
            If newForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                btnSearch_Click(Nothing, Nothing)
            End If
        End Using
    End Sub

    Private Sub gridView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridView.MouseDown
        Dim hti As DataGrid.HitTestInfo = gridView.HitTest(e.X, e.Y)
        ' Only a cell hit in column 0 opens the rename dialog; clicks on headers and other areas
        ' fall through.
        If hti.Type = DataGrid.HitTestType.Cell And hti.Column = 0 Then
            Dim row As DataRow = m_dtData.DefaultView(hti.Row).Row
            Dim myID As Guid = CType(row.Item("ID"), Guid)
            Dim strReference As String = row.Item("Reference").ToString
            Using newForm As New frmInputValue("Please enter the Reference:", strReference)
                If newForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strReference = CStr(newForm.InputValue)
                    ' The database is written first and the row's Reference is then set, so the
                    ' grid shows the new name without a new search.
                    clsDBStocktakes.Update(myID, New SqlParameter("@Reference", strReference))
                    row.Item("Reference") = strReference
                End If
            End Using
        ElseIf hti.Type = DataGrid.HitTestType.Cell And hti.Column = 1 Then
        End If
    End Sub

    Private Sub m_colEdit_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colEdit.SetCellFormat
        ' Every cell in the edit column gets a red foreground, marking it as the clickable rename
        ' column.
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub
End Class
End Namespace
