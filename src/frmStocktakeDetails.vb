Imports System.Data.SqlClient
Imports DataGridCustomColumns
Imports Intermec.DataCollection

Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Shows the counted lines of one stocktake, keyed by the Guid passed to the constructor, and adds
''' to or edits them by scan, product lookup or a typed quantity. Scans from the global reader are
''' moved to the UI thread and resolved with GetStockMasters in ProcessBarcode. One of the two
''' CountItem overloads then updates or inserts a line through clsDBStocktakeDetails, and
''' LoadStocktakeDetails reloads m_dtData. The grid, delete and quantity edit all read m_dtData by
''' view index. The scan, lookup and edit dialogs run between DisableScanner and EnableScanner, so
''' no scan is handled while they are open.
''' </summary>
Public Class frmStocktakeDetails

    Private m_guidID As Guid
    Private m_blnExpanded As Boolean = False
    ''' <summary>
    ''' Lines last loaded for this stocktake. CountItem looks here for an existing line to choose
    ''' between update and insert, so each change must update or reload this table.
    ''' </summary>
    Private m_dtData As DataTable

    ''' <summary>
    ''' Built in code rather than by the designer. IniDataGridStyle names it, adds it to gridView
    ''' and fills its columns.
    ''' </summary>
    Private WithEvents DataGridTableStyle1 As DataGridTableStyle = New DataGridTableStyle()
    Private WithEvents m_colEdit As FormattableTextBoxColumn = New FormattableTextBoxColumn()
    Private m_colStockCode As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private m_colQuantity As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private m_colStockDesc As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private m_colLocation As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    ''' <summary>
    ''' Set in Scanner_Ini. BarcodeRead is connected by AddHandler in EnableScanner, not by a
    ''' Handles clause.
    ''' </summary>
    Private WithEvents m_intermecScanner As BarcodeReader

#Region "SCANNER"

    ''' <summary>
    ''' Uses the global reader g_ScannerIntermec. This form neither creates nor disposes it; it only
    ''' attaches and detaches its handler.
    ''' </summary>
    Private Sub Scanner_Ini()
        m_intermecScanner = g_ScannerIntermec
        EnableScanner()
    End Sub

    Private Sub IntermecScanner_BarcodeRead(ByVal sender As Object, ByVal bre As BarcodeReadEventArgs)
        ' The reader raises BarcodeRead off the UI thread, so the count runs on the form's thread.
        BeginInvoke(New ProcessBarcodeDelegate(AddressOf ProcessBarcode), bre.strDataBuffer)
    End Sub

    Private Delegate Sub ProcessBarcodeDelegate(ByVal strBarcode As String)
    Private Sub ProcessBarcode(ByVal strBarcode As String)
        Try
            ' Scanning stays off while an item is counted, so a second scan cannot open another
            ' dialog. Finally turns it back on even after an error.
            DisableScanner()

            Dim dt As DataTable = clsDBStockMasters.GetStockMasters(g_strWarehouseID, strBarcode)
            ' More than one stock row can match the code. The user picks one in frmProductSearch,
            ' and the string overload of CountItem finds that code again in dt.
            If dt.Rows.Count > 1 Then
                Using frm As New frmProductSearch(dt, strBarcode, True)
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        CountItem(frm.ProductCode, strBarcode, dt)
                    End If
                End Using
            ElseIf dt.Rows.Count = 1 Then
                CountItem(dt.Rows(0), strBarcode)
            Else
                MessageBox.Show("Unknown! This code does not exist.", "Error")
            End If

        Catch ex As Exception
            MsgBox("ScannerRead() : " & ex.ToString)
        Finally
            EnableScanner()
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when g_strDeviceModel is "Intermec", so any other model gets no scanning. Errors
    ''' are swallowed, so a missing reader still leaves the form usable.
    ''' </summary>
    Private Sub EnableScanner()
        Try
            Select Case g_strDeviceModel
                Case "Intermec"
                    ' EnableScanner and DisableScanner must stay paired, or each scan is handled
                    ' twice.
                    AddHandler m_intermecScanner.BarcodeRead, AddressOf IntermecScanner_BarcodeRead
                    m_intermecScanner.ScannerEnable = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DisableScanner()
        Try
            Select Case g_strDeviceModel
                Case "Intermec"
                    RemoveHandler m_intermecScanner.BarcodeRead, AddressOf IntermecScanner_BarcodeRead
                    m_intermecScanner.ScannerEnable = False
            End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region

    Private Sub IniDataGridStyle()
        ' MappingName must equal the TableName of the DataTable that GetStocktakeDetails returns.
        DataGridTableStyle1.MappingName = "tbStocktakeDetails"
        gridView.TableStyles.Add(DataGridTableStyle1)

        ' The edit column must stay the first one added; gridView_MouseDown tests for column 0.
        With m_colEdit
            .HeaderText = ""
            .MappingName = "ColumnEdit"
            .NullText = ""
            .Width = 40
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colEdit)

        With m_colStockCode
            .HeaderText = "Stock Code"
            .MappingName = "StockCode"
            .NullText = ""
            .Width = 70
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockCode)

        With m_colQuantity
            .HeaderText = "Qty"
            .MappingName = "Quantity"
            .NullText = ""
            .Width = 50
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colQuantity)

        With m_colStockDesc
            .HeaderText = "Desc"
            .MappingName = "StockDescription"
            .NullText = ""
            .Width = 200
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockDesc)

        ' The five columns total 40+70+50+200+100 = 460 pixels, about twice the grid's 232, so
        ' description and location need horizontal scrolling.
        With m_colLocation
            .HeaderText = "Location"
            .MappingName = "Location"
            .NullText = ""
            .Width = 100
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colLocation)
    End Sub

    ''' <summary>
    ''' Reloads the counted lines and makes the line of strStockCode current, if given.
    ''' </summary>
    Private Sub LoadStocktakeDetails(Optional ByVal strStockCode As String = "")
        m_dtData = clsDBStocktakeDetails.GetStocktakeDetails(m_guidID)
        gridView.DataSource = m_dtData
        lblTotalRecord.Text = m_dtData.Rows.Count.ToString

        ' Quotes are doubled so the code stays one string literal in the filter; for example, AB'1
        ' gives StockCode='AB''1'.
        Dim drLines() As DataRow = m_dtData.Select("StockCode='" & strStockCode.Replace("'", "''") & "'")
        If drLines.Length > 0 Then
            ' IndexOf gives the line's position in m_dtData.Rows, which ScrollToRow uses to bring
            ' the counted line into view.
            gridView.ScrollToRow(m_dtData.Rows.IndexOf(drLines(0)))
        End If
    End Sub

    ''' <summary>
    ''' Counts one more of the item in this device's warehouse: a new line of 1 the first time,
    ''' then one more on its line. The item is the row of strStockCode in dtStocks, rows that
    ''' GetStockMasters returned for this warehouse.
    ''' </summary>
    Private Sub CountItem(ByVal strStockCode As String, ByVal strBarcode As String, ByVal dtStocks As DataTable)
        Dim drStocks() As DataRow = dtStocks.Select("StockCode='" & strStockCode.Replace("'", "''") & "'")
        ' Reached when the chosen code is not among dtStocks, for example when GetStockMasters
        ' returned no row in this warehouse for a looked-up code.
        If drStocks.Length = 0 Then
            MessageBox.Show("Unknown! This code does not exist.", "Error")
        Else
            CountItem(drStocks(0), strBarcode)
        End If
    End Sub

    ''' <summary>
    ''' The same, for a row GetStockMasters already returned for this device's warehouse.
    ''' </summary>
    Private Sub CountItem(ByVal drStock As DataRow, ByVal strBarcode As String)
        Dim strStockCode As String = drStock("StockCode").ToString
        Dim drLines() As DataRow = m_dtData.Select("StockCode='" & strStockCode.Replace("'", "''") & "'")
        If drLines.Length > 0 Then
            ' The loaded quantity is read as Decimal and written back plus one, so 2.5 becomes
            ' 3.5. Only the first matching line is changed.
            clsDBStocktakeDetails.Update(CType(drLines(0)("ID"), Guid), New SqlParameter("@Quantity", CDec(drLines(0)("Quantity")) + 1))
        Else
            ' A new line stores the warehouse, the stock row's location, the scanned or looked-up
            ' barcode, the code and description, a quantity of 1 and the current UTC time.
            clsDBStocktakeDetails.Insert(m_guidID, g_strWarehouseID, drStock("Location").ToString, strBarcode, strStockCode, _
                                         drStock("StockDescription").ToString, 1, DateTime.UtcNow)
        End If
        ' Reloading instead of patching m_dtData means the next scan finds the new or updated line
        ' together with its ID.
        LoadStocktakeDetails(strStockCode)
    End Sub

    ''' <summary>
    ''' Only the stocktake key is kept. The reference and date go straight to labels, the date as
    ''' day/month/year.
    ''' </summary>
    Public Sub New(ByVal ID As Guid, ByVal Reference As String, ByVal DateEntered As DateTime)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_guidID = ID
        Me.lblReference.Text = Reference
        Me.lblDate.Text = DateEntered.ToString("dd/MM/yyyy")
    End Sub

    Private Sub frmStocktakeDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            gridView.PreferredRowHeight = g_intGridRowHeight
            IniDataGridStyle()
            LoadStocktakeDetails()
            ' Scanning is attached last, after m_dtData exists. If an earlier step throws, the
            ' error is shown and the form opens without scanning.
            Scanner_Ini()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmStocktakeDetails_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Detaches this form's handler from the shared reader when the form closes.
        DisableScanner()
    End Sub

    ''' <summary>
    ''' The same toggle as the order search screens: when expanded, the grid starts at y 29 and is
    ''' 262 pixels high, instead of 137 and 154.
    ''' </summary>
    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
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

    Private Sub btnLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookup.Click
        Try
            ' The search form reads scans itself while it is open.
            DisableScanner()
            Using frm As New frmProductSearch(True)
                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The lookup returns a code and an EAN. The code is fetched again with
                    ' GetStockMasters for this warehouse, and the EAN becomes the stored barcode
                    ' if a new line is inserted.
                    CountItem(frm.ProductCode, frm.ProductEANCode, clsDBStockMasters.GetStockMasters(g_strWarehouseID, frm.ProductCode))
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            EnableScanner()
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim intSelectedRow As Integer = gridView.CurrentRowIndex
            ' An empty grid can still report row 0 as current, so the row must also be one shown.
            If intSelectedRow < 0 OrElse intSelectedRow >= m_dtData.DefaultView.Count Then
                MessageBox.Show("Please select a row first!", "Information")
                Exit Sub
            End If

            Dim intAnswer As Integer = MessageBox.Show("Are you sure you want to delete this line?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If intAnswer = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            Dim row As DataRow = m_dtData.DefaultView(intSelectedRow).Row
            ' The database delete runs first, so if it throws, the local row stays in the grid.
            clsDBStocktakeDetails.Delete(CType(row.Item("ID"), Guid))
            ' Delete marks the row deleted, which hides it from DefaultView while Rows may still
            ' hold it, so the count is taken from the view.
            row.Delete()
            lblTotalRecord.Text = m_dtData.DefaultView.Count.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Try
            Dim dlgResult As DialogResult = MessageBox.Show("Are you sure you want to finish this Stocktake?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If dlgResult = Windows.Forms.DialogResult.Yes Then
                ' The form closes with OK only after this update succeeds. If it throws, the error
                ' is shown and the form stays open.
                clsDBStocktakes.Update(m_guidID, New SqlParameter("@IsFinished", True), New SqlParameter("@DateFinished", DateTime.UtcNow))
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gridView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridView.MouseDown
        Dim hi As DataGrid.HitTestInfo = gridView.HitTest(e.X, e.Y)
        ' A tap on the edit column asks for the line's counted quantity.
        If (hi.Type = DataGrid.HitTestType.Cell) And (hi.Column = 0) Then
            Try
                DisableScanner()
                ' A tap replaces the line's quantity with the typed value instead of adding to it.
                ' frmInputValue is asked for a decimal, which CDec then converts.
                Dim row As DataRow = m_dtData.DefaultView(hi.Row).Row
                Using frm As New frmInputValue("Please enter Quantity:", row.Item("Quantity").ToString, True, frmInputValue.NumericType.Decimal)
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim decQty As Decimal = CDec(frm.InputValue)
                        clsDBStocktakeDetails.Update(CType(row.Item("ID"), Guid), New SqlParameter("@Quantity", decQty))
                        ' The database is written before the local row, so a failed update leaves
                        ' the grid showing the old quantity. The row is edited in place, without a
                        ' reload.
                        row.Item("Quantity") = decQty
                    End If
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error")
            Finally
                EnableScanner()
            End Try
        End If
    End Sub

    Private Sub m_colEdit_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colEdit.SetCellFormat
        ' Paints the edit column text red.
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub
End Class
End Namespace
