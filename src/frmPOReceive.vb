' Lets a user receive stock against one purchase order on a handheld scanner. It loads the order's
' lines into a grid, and the user picks a line by scanning a stock barcode or code, or by tapping
' the grid's first column. Either way frmPOReceiveItem opens and sets that line's receiving and
' remaining quantities, but only in the in-memory table m_dtData. The database is written only
' when Finish is pressed: a receiving is recorded for each line with a positive ReceivingQty, that
' quantity is added into ReceivedQty, and the order is flagged. Orders opened as picked are
' view-only, with no scanner, no Finish button and no tap-to-edit.
Imports Intermec.DataCollection

Imports System.Data.SqlClient
Imports System.Collections.Generic


Namespace Valtatia.NexusMobilityAddon
Public Class frmPOReceive
    ''' <summary>
    ''' Stays -1 until the constructor stores the order ID that the load timer and Finish use.
    ''' </summary>
    Dim m_intPOID As Integer = -1
    Dim m_strOrderNo As String = ""
    Dim m_strSupplierCode As String = ""
    ''' <summary>
    ''' Chooses which of the two fixed grid layouts btnExpand_Click switches to next.
    ''' </summary>
    Dim m_blnExpanded As Boolean = False
    ''' <summary>
    ''' Holds the order lines shared by the grid, the scan lookup, tap-to-edit and Finish; it is
    ''' Nothing until the load timer's first tick fills it.
    ''' </summary>
    Dim m_dtData As DataTable
    ''' <summary>
    ''' When True, Load skips the scanner and disables Finish, and MouseDown ignores taps.
    ''' </summary>
    Dim m_blnIsPicked As Boolean = False

    ''' <summary>
    ''' The style applies only to a bound table whose TableName equals the MappingName set in
    ''' IniDataGridStyle.
    ''' </summary>
    Dim WithEvents DataGridTableStyle1 As New DataGridTableStyle

    ''' <summary>
    ''' Added to the style first, so it is column 0, the column MouseDown treats as the edit target.
    ''' </summary>
    Private WithEvents m_colEdit As New DataGridCustomColumns.FormattableTextBoxColumn
    Private WithEvents m_colLineNo As New DataGridCustomColumns.FormattableTextBoxColumn

    Private WithEvents m_colStockCode As New DataGridTextBoxColumn
    Private WithEvents m_colOrderedQty As New DataGridTextBoxColumn
    Private WithEvents m_colReceived As New DataGridTextBoxColumn
    Private WithEvents m_colRemaining As New DataGridCustomColumns.FormattableTextBoxColumn
    Private WithEvents m_colReceiving As New DataGridCustomColumns.FormattableTextBoxColumn
    Private WithEvents m_colUnit As New DataGridTextBoxColumn
    Private WithEvents m_colStockDesc As New DataGridTextBoxColumn
    Private WithEvents m_colLocation As New DataGridTextBoxColumn
    ''' <summary>
    ''' Points at the global reader only after Scanner_Ini runs, which happens only for orders that
    ''' are not picked.
    ''' </summary>
    Private WithEvents m_intermecScanner As BarcodeReader
    Private m_colID As New DataGridTextBoxColumn
    Private m_colStockEANBarcode As New DataGridTextBoxColumn

    ''' <summary>
    ''' Lets a scan reach ProcessBarcode through BeginInvoke on the form's own thread.
    ''' </summary>
    Private Delegate Sub ProcessBarcodeDelegate(ByVal strBarcode As String)

    Private Sub Scanner_Ini()
        m_intermecScanner = g_ScannerIntermec

        EnableScanner()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The scanner is off while the item dialog is open, and Finally turns
    ''' it back on after a match, a miss or an error.
    ''' </summary>
    Private Sub ProcessBarcode(ByVal strBarcode As String)

        Try
            DisableScanner()

            Dim arrRows As DataRow()
            ' Matches either the EAN barcode or the stock code. Quotes are doubled so a scan such
            ' as O'B becomes the literal 'O''B' and cannot break the filter expression.
            arrRows = m_dtData.Select("StockEANBarcode='" & strBarcode.ToString.Replace("'", "''") & "' OR StockCode='" & strBarcode.ToString.Replace("'", "''") & "'")

            ' When several lines share a barcode or code, the first one in table order is opened.
            If arrRows.Count > 0 Then
                Dim r As DataRow

                r = arrRows(0)

                DoReceivingItem(r)
            Else
                MessageBox.Show("Wrong Stock!!!" & vbCrLf & vbCrLf & "This Purchase Order does not have this stock!", "Error")
            End If
        Catch ex As Exception
            MsgBox("ScannerRead() : " & ex.ToString)
        Finally
            EnableScanner()
        End Try
    End Sub

    ''' <summary>
    ''' Queues the scan with BeginInvoke instead of handling it here, so grid and dialog work
    ''' happens on the form's thread.
    ''' </summary>
    Private Sub IntermecScanner_BarcodeRead(ByVal sender As Object, _
    ByVal bre As Intermec.DataCollection.BarcodeReadEventArgs)

        Dim strBarcode As String = bre.strDataBuffer

        BeginInvoke(New ProcessBarcodeDelegate(AddressOf ProcessBarcode), New Object() {strBarcode})
    End Sub

    ''' <summary>
    ''' Acts only when the device model is "Intermec"; for other models, and when an error occurs,
    ''' it does nothing, so the form still works without a reader.
    ''' </summary>
    Private Sub EnableScanner()
        Try
            Select Case g_strDeviceModel
                Case "Intermec"
                    ' Each enable adds one subscription. Every enable after Load follows a
                    ' matching DisableScanner, which keeps the count at one.
                    AddHandler m_intermecScanner.BarcodeRead, New Intermec.DataCollection.BarcodeReadEventHandler(AddressOf IntermecScanner_BarcodeRead)
                    m_intermecScanner.ScannerEnable = True
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DisableScanner()
        Try
            Select Case g_strDeviceModel
                Case "Intermec"
                    ' A new delegate for the same method and instance compares equal, so this
                    ' removes the subscription added in EnableScanner.
                    RemoveHandler m_intermecScanner.BarcodeRead, New Intermec.DataCollection.BarcodeReadEventHandler(AddressOf IntermecScanner_BarcodeRead)
                    m_intermecScanner.ScannerEnable = False
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen row into the item dialog's constructor. The row's position is captured
    ''' first so the same line can be reselected afterwards.
    ''' </summary>
    Private Sub DoReceivingItem(ByVal selectedRow As DataRow)
        Dim intSelect As Integer = -1
        intSelect = m_dtData.Rows.IndexOf(selectedRow)

        Dim lngPOItemID As Long = -1
        Dim strStockCode As String = selectedRow("StockCode").ToString
        Dim strStockBarcode As String = selectedRow("StockEANBarcode").ToString
        Dim strStockDescription As String = ""
        Dim strLocation As String = ""
        Dim strQuantity As String = ""
        Dim strReceivedQty As String = ""
        Dim strReceivingQty As String = ""
        Dim strRemainingQty As String = ""
        Dim strNotes As String = ""
        Dim strQtyAllocated As String = ""
        ' The ID text is converted implicitly to Long.
        lngPOItemID = selectedRow("ID").ToString
        strStockDescription = selectedRow("StockDescription").ToString
        strLocation = selectedRow("Location").ToString
        strQuantity = selectedRow("Quantity").ToString
        strReceivedQty = selectedRow("ReceivedQty").ToString
        strReceivingQty = selectedRow("ReceivingQty").ToString
        strRemainingQty = selectedRow("RemainingQty").ToString
        strNotes = selectedRow("Notes").ToString
        strQtyAllocated = selectedRow("QtyAllocated").ToString

        ' Using disposes the dialog once it has closed, whatever result it returns.
        Using frmPOReceiveItem As New frmPOReceiveItem(m_strOrderNo, lngPOItemID, strStockCode, strStockBarcode, strStockDescription, _
                                               strLocation, CDec(strQuantity), CDec(strReceivedQty), CDec(strReceivingQty), _
                                               CDec(strRemainingQty), strNotes, strQtyAllocated)
            ' On any result other than OK the row keeps its old values; on OK only the two
            ' in-memory quantities change.
            If frmPOReceiveItem.ShowDialog = Windows.Forms.DialogResult.OK Then
                selectedRow("ReceivingQty") = frmPOReceiveItem.ReceivingQty
                selectedRow("RemainingQty") = frmPOReceiveItem.RemainingQty

                ' Reselects and scrolls to the edited line so it stays in view after the dialog
                ' closes.
                gridView.Select(intSelect)
                gridView.ScrollToRow(intSelect)

            End If
        End Using
    End Sub

    Private Sub LoadPurchaseOrdersDetails(ByVal intPOID As Integer)
        ' Replaces the whole table on each load; the grid binds directly to it, so edits to rows
        ' show up in the grid.
        m_dtData = clsDBPurchaseOrderDetails.GetPurchaseOrderDetails(intPOID)
        gridView.DataSource = m_dtData

        ' Shows the number of order lines loaded.
        lblTotalRecord.Text = m_dtData.Rows.Count.ToString
    End Sub

    Private Sub IniDataGridStyle()
        ' GetPurchaseOrderDetails must return a table with this name, or the column setup below is
        ' not used.
        DataGridTableStyle1.MappingName = "PurchaseOrderDetails"

        gridView.TableStyles.Add(DataGridTableStyle1)

        ' ColumnEdit is not read anywhere else; the column serves as the red tap target for
        ' editing a line.
        m_colEdit.HeaderText = ""
        m_colEdit.MappingName = "ColumnEdit"
        m_colEdit.NullText = ""
        m_colEdit.Width = 40
        DataGridTableStyle1.GridColumnStyles.Add(m_colEdit)


        m_colLineNo.HeaderText = "Line No"
        m_colLineNo.MappingName = "PurchaseOrderLineNo"
        m_colLineNo.NullText = ""
        ' Width 0 hides a column while keeping it in the style. Columns display in the order they
        ' are added below.
        m_colLineNo.Width = 0
        DataGridTableStyle1.GridColumnStyles.Add(m_colLineNo)

        m_colID.HeaderText = ""
        m_colID.MappingName = "ID"
        m_colID.NullText = ""
        m_colID.Width = 0
        DataGridTableStyle1.GridColumnStyles.Add(m_colID)

        m_colLocation.Format = ""
        m_colLocation.FormatInfo = Nothing
        m_colLocation.HeaderText = "Location"
        m_colLocation.MappingName = "Location"
        m_colLocation.NullText = ""
        m_colLocation.Width = 100
        DataGridTableStyle1.GridColumnStyles.Add(m_colLocation)

        m_colStockCode.Format = ""
        m_colStockCode.FormatInfo = Nothing
        m_colStockCode.HeaderText = "Stock Code"
        m_colStockCode.MappingName = "StockCode"
        m_colStockCode.NullText = ""
        m_colStockCode.Width = 70
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockCode)

        m_colStockDesc.Format = ""
        m_colStockDesc.FormatInfo = Nothing
        m_colStockDesc.HeaderText = "Desc"
        m_colStockDesc.MappingName = "StockDescription"
        m_colStockDesc.NullText = ""
        m_colStockDesc.Width = 200
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockDesc)

        m_colStockEANBarcode.HeaderText = "Barcode"
        m_colStockEANBarcode.MappingName = "StockEANBarcode"
        m_colStockEANBarcode.NullText = ""
        m_colStockEANBarcode.Width = 100
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockEANBarcode)

        m_colReceiving.Format = ""
        m_colReceiving.FormatInfo = Nothing
        m_colReceiving.HeaderText = "Receiving"
        m_colReceiving.MappingName = "ReceivingQty"
        m_colReceiving.NullText = ""
        m_colReceiving.Width = 70
        DataGridTableStyle1.GridColumnStyles.Add(m_colReceiving)

        m_colRemaining.Format = ""
        m_colRemaining.FormatInfo = Nothing
        m_colRemaining.HeaderText = "Remaining"
        m_colRemaining.MappingName = "RemainingQty"
        m_colRemaining.NullText = ""
        m_colRemaining.Width = 70
        DataGridTableStyle1.GridColumnStyles.Add(m_colRemaining)

        m_colOrderedQty.Format = ""
        m_colOrderedQty.FormatInfo = Nothing
        m_colOrderedQty.HeaderText = "Ordered Qty"
        m_colOrderedQty.MappingName = "Quantity"
        m_colOrderedQty.NullText = ""
        m_colOrderedQty.Width = 70
        DataGridTableStyle1.GridColumnStyles.Add(m_colOrderedQty)

        m_colReceived.Format = ""
        m_colReceived.FormatInfo = Nothing
        m_colReceived.HeaderText = "Received"
        m_colReceived.MappingName = "ReceivedQty"
        m_colReceived.NullText = ""
        m_colReceived.Width = 70
        DataGridTableStyle1.GridColumnStyles.Add(m_colReceived)

        m_colUnit.Format = ""
        m_colUnit.FormatInfo = Nothing
        m_colUnit.HeaderText = "Supp Unit"
        m_colUnit.MappingName = "SupplierUnit"
        m_colUnit.NullText = ""
        m_colUnit.Width = 70
        DataGridTableStyle1.GridColumnStyles.Add(m_colUnit)

    End Sub

    ''' <summary>
    ''' Stores the order identity for Load, the timer and Finish, and shows the order number and
    ''' supplier name before Load runs.
    ''' </summary>
    Public Sub New(ByVal intPOID As Integer, ByVal strOrderNo As String, ByVal strSupplierCode As String, _
                    ByVal strSupplierName As String, ByVal blnIsPicked As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_intPOID = intPOID
        m_strOrderNo = strOrderNo
        m_strSupplierCode = strSupplierCode
        m_blnIsPicked = blnIsPicked

        lblPONo.Text = strOrderNo
        lblSupplierName.Text = strSupplierName
    End Sub

    ''' <summary>
    ''' Sets up the form, connects the scanner only for unpicked orders, and hands the data query to
    ''' the timer so the form can paint first.
    ''' </summary>
    Private Sub frmPOReceive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblStatus.Visible = True

            gridView.PreferredRowHeight = g_intGridRowHeight
            ' Lets the status label paint before the rest of setup runs.
            Application.DoEvents()

            If m_blnIsPicked Then
                btnFinish.Enabled = False
                lblPickedMsg.Visible = True
            Else
                lblPickedMsg.Visible = False
                Scanner_Ini()
            End If


            IniDataGridStyle()

            ' Loading is deferred to tmrLoadingData so the form appears with its status label
            ' while the query runs.
            tmrLoadingData.Enabled = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Detaches the handler so the shared global reader stops calling into this form once it
    ''' closes.
    ''' </summary>
    Private Sub frmPOReceive_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        DisableScanner()
    End Sub


    ''' <summary>
    ''' The timer is disabled at once, so each enable produces a single load.
    ''' </summary>
    Private Sub tmrLoadingData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLoadingData.Tick
        Try
            lblStatus.Visible = True
            Application.DoEvents()
            tmrLoadingData.Enabled = False

            LoadPurchaseOrdersDetails(m_intPOID)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            lblStatus.Visible = False
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Switches between two fixed layouts whose grid bottoms both sit at y=291: collapsed starts at
    ''' 137 with height 154, expanded starts at 29 with height 262.
    ''' </summary>
    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        If m_blnExpanded Then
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

    ''' <summary>
    ''' Setting DialogResult closes the modal form without writing anything.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Saves the session's receipts. It closes with OK when no line has quantity remaining and with
    ''' Yes for a partial receipt, and it stays open if nothing is being received or the user
    ''' answers No.
    ''' </summary>
    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Try
            lblStatus.Visible = True

            Application.DoEvents()

            Dim blnIsFullyReceived As Boolean = True

            ' Receiving rows are the lines touched in this session; remaining rows are any lines
            ' still owed, touched or not.
            Dim arrNominalReceiving As DataRow() = m_dtData.Select("[ReceivingQty]>0")
            Dim arrNominalRemaining As DataRow() = m_dtData.Select("[RemainingQty]>0")

            If arrNominalReceiving.Length > 0 Then

                Dim strConfirm As String = ""
                ' A single line with quantity remaining makes the whole order partial.
                If arrNominalRemaining.Length > 0 Then

                    blnIsFullyReceived = False

                    strConfirm = "This Purchase Order has not been fully received'!!!" & vbCrLf & vbCrLf
                    strConfirm = strConfirm & "Do you want to finish it as 'Partial Receiving'?"

                Else
                    strConfirm = "Are you sure you want to finish this Purchase Order?"
                End If

                ' Exit Sub inside Try still runs Finally, so the status label is hidden when the
                ' user answers No.
                If MessageBox.Show(strConfirm, "Confirmation", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                        System.Windows.Forms.MessageBoxDefaultButton.Button1) = _
                                           Windows.Forms.DialogResult.No Then Exit Sub

                Dim dr As DataRow
                For Each dr In arrNominalReceiving
                    Dim lngPOItemID As Long = -1
                    ' Assigning Nothing to a Decimal gives 0.
                    Dim decQty As Decimal = Nothing
                    Dim decReceivedQty As Decimal = Nothing
                    Dim decReceivingQty As Decimal = Nothing
                    Dim decRemainingQty As Decimal = Nothing
                    Dim aryParams As List(Of SqlParameter)

                    lngPOItemID = dr.Item("ID")
                    decQty = dr.Item("Quantity")
                    decReceivedQty = dr.Item("ReceivedQty")
                    decReceivingQty = dr.Item("ReceivingQty")
                    decRemainingQty = dr.Item("RemainingQty")

                    ' Example: 4 already received plus 6 receiving gives 10 written as
                    ' ReceivedQty, and the pending quantity is reset to 0.
                    decReceivedQty = decReceivedQty + decReceivingQty

                    aryParams = New List(Of SqlParameter)
                    aryParams.Add(New SqlParameter("@ReceivedQty", decReceivedQty))
                    aryParams.Add(New SqlParameter("@ReceivingQty", 0.0))

                    ' The receiving record carries this pass's quantity and a UTC timestamp. Lines
                    ' written before an exception stay written, and their rows here take the saved
                    ' quantities, so pressing Finish again does not receive them twice.
                    clsDBPurchaseOrderReceivings.Insert(lngPOItemID, decReceivingQty, Date.UtcNow, False)
                    ' Only ReceivedQty and ReceivingQty are sent; RemainingQty keeps the value the
                    ' item dialog computed.
                    clsDBPurchaseOrderDetails.Update(lngPOItemID, aryParams.ToArray)
                    ' Mirrors the saved values in memory, as the comment above describes, so a
                    ' retry skips lines already written.
                    dr.Item("ReceivedQty") = decReceivedQty
                    dr.Item("ReceivingQty") = 0
                Next

                ' IsExported is reset to False on every finish, and IsPicked is set only when the
                ' order is fully received.
                Dim aryPOParams As New List(Of SqlParameter)
                aryPOParams.Add(New SqlParameter("@IsExported", False))

                If blnIsFullyReceived Then
                    aryPOParams.Add(New SqlParameter("@IsPicked", True))
                End If

                clsDBPurchaseOrders.Update(m_intPOID, aryPOParams.ToArray)

                ' Setting DialogResult closes the modal form and reports full or partial receipt
                ' to the caller.
                If blnIsFullyReceived Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                End If
            Else

                MessageBox.Show("You have not recevied any stocks!!!", "Error")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            lblStatus.Visible = False
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Responds only to a tap on a cell in column 0 of an unpicked order. The hit row indexes
    ''' m_dtData.Rows directly.
    ''' </summary>
    Private Sub gridView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridView.MouseDown
        If Not m_blnIsPicked Then
            Dim hti As DataGrid.HitTestInfo = gridView.HitTest(e.X, e.Y)

            If hti.Type = DataGrid.HitTestType.Cell And hti.Column = 0 Then
                ' The scanner is off during the modal dialog so a scan cannot open a second one.
                DisableScanner()

                DoReceivingItem(m_dtData.Rows.Item(hti.Row))

                EnableScanner()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the edit column's text in red; the remaining and receiving columns below are coloured
    ''' the same way.
    ''' </summary>
    Private Sub m_colEdit_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colEdit.SetCellFormat
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub

    Private Sub m_colRemaining_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colRemaining.SetCellFormat
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub

    Private Sub m_colReceiving_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colReceiving.SetCellFormat
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub
End Class
End Namespace
