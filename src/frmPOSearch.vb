Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Lets the user find purchase orders by number, supplier and received state, then open one for
''' receiving. btnSearch_Click fills m_dtData and binds the grid to it, and btnSelect_Click reads
''' the chosen row back from that same table. When the receiving form reports a receipt, the search
''' runs again with the filters on screen to refresh the list.
''' </summary>
Public Class frmPOSearch
    Private m_blnExpanded As Boolean = False
    ''' <summary>
    ''' Result of the last successful search. The grid is bound to it, and btnSelect_Click reads the
    ''' chosen row back from it.
    ''' </summary>
    Private m_dtData As DataTable

    ''' <summary>
    ''' Gives each grid column its header, source column and width. The delivery date shows as
    ''' day/month/year, and a null in any column shows blank.
    ''' </summary>
    Private Sub IniDataGridStyle()
        With DataGridTextBoxColumn1
            .HeaderText = "PO #"
            .MappingName = "OrderNo"
            .NullText = ""
            .Width = 60
        End With
        With DataGridTextBoxColumn2
            .HeaderText = "Supplier"
            .MappingName = "SupplierName"
            .NullText = ""
            .Width = 110
        End With
        With DataGridTextBoxColumn3
            .Format = "dd/MM/yyyy"
            .HeaderText = "Delivery"
            .MappingName = "DeliveryDate"
            .NullText = ""
            .Width = 70
        End With
        DataGridTableStyle1.GridColumnStyles.Add(DataGridTextBoxColumn1)
        DataGridTableStyle1.GridColumnStyles.Add(DataGridTextBoxColumn2)
        DataGridTableStyle1.GridColumnStyles.Add(DataGridTextBoxColumn3)
        ' The DataGrid applies this style only to a table whose TableName matches this value.
        DataGridTableStyle1.MappingName = "PurchaseOrders"
    End Sub

    Private Sub frmPOSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            gridView.PreferredRowHeight = g_intGridRowHeight
            IniDataGridStyle()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnInputPONo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPONo.Click
        With Me.txtPONo
            ' frmInputValue opens with the current text. The box changes only on OK, so cancelling
            ' keeps what was there.
            Using newForm As New frmInputValue("Please enter PO Number:", .Text)
                If newForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    .Text = CStr(newForm.InputValue)
                End If
            End Using
        End With
    End Sub

    Private Sub btnInputSupplierName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputSupplierName.Click
        With Me.txtSupplierName
            Using newForm As New frmInputValue("Please enter Supplier Code or Name:", .Text)
                If newForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    .Text = CStr(newForm.InputValue)
                End If
            End Using
        End With
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            Me.lblStatus.Visible = True
            ' Lets the status label paint before the query blocks the UI thread.
            Application.DoEvents()

            ' Both filters are trimmed before they reach GetPurchaseOrders, and the received check
            ' box goes as the third argument. The table it returns replaces m_dtData.
            m_dtData = clsDBPurchaseOrders.GetPurchaseOrders(txtPONo.Text.Trim, txtSupplierName.Text.Trim, chkIncludeReceived.Checked)
            gridView.DataSource = m_dtData
            lblTotalRecord.Text = m_dtData.Rows.Count.ToString
            ' The count and the Select button follow the new result: an empty table shows 0 and
            ' disables Select.
            btnSelect.Enabled = m_dtData.Rows.Count > 0
        Catch ex As Exception
            ' If the query throws, m_dtData and the grid keep the previous result.
            MessageBox.Show(ex.Message, "Error")
        Finally
            Me.lblStatus.Visible = False
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Switches between the normal layout and one where the grid moves up from y 137 to 29 and
    ''' grows from 154 to 262 pixels high, covering the search fields.
    ''' </summary>
    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        If m_blnExpanded = True Then
            ' These values must match the designer so collapsing restores the original layout.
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
        ' CurrentRowIndex is -1 when no row is current, for example before any search.
        If intSelectedRow < 0 Then
            MessageBox.Show("Please select a record!", "Information")
            Exit Sub
        End If

        Try
            ' CurrentRowIndex counts rows in the view, so the row is taken from DefaultView.
            Dim row As DataRow = m_dtData.DefaultView(intSelectedRow).Row
            ' ID, order number, supplier code, supplier name and the picked flag are read by
            ' column name. ID and IsPicked must convert to Integer and Boolean, or the catch below
            ' shows the error.
            Using newForm As New frmPOReceive(CInt(row.Item("ID")), row.Item("OrderNo").ToString, row.Item("SupplierCode").ToString, _
                                              row.Item("SupplierName").ToString, CBool(row.Item("IsPicked")))
                ' OK is a full receipt and Yes a partial one; both change the list.
                Select Case newForm.ShowDialog
                    Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                        ' Passing Nothing works because the handler never reads its arguments.
                        btnSearch_Click(Nothing, Nothing)
                End Select
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
End Class
End Namespace
