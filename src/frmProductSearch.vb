Namespace Valtatia.NexusMobilityAddon
Public Class frmProductSearch
    Private m_blnExpanded As Boolean = False
    Private m_gvLocationOri As Point
    Private m_gvLocationSize As Size
    Private m_dtData As DataTable
    Private m_blnSelectProduct As Boolean = False

#Region "ScanIn Add new Item from PopupMenu"
    '========= For Intermec Scanner=========
    Private WithEvents m_intermecScanner As Intermec.DataCollection.BarcodeReader

#End Region

#Region "Customize DataGrid"
    '========= For DataGrid Styles =========
    Private WithEvents DataGridTableStyle1 As New DataGridTableStyle
    Private WithEvents m_colID As New DataGridCustomColumns.FormattableTextBoxColumn
    Private WithEvents m_colDetails As New DataGridCustomColumns.FormattableTextBoxColumn
    Private WithEvents m_colWarehouse As New DataGridCustomColumns.FormattableTextBoxColumn
    Private WithEvents m_colLocation As New DataGridCustomColumns.FormattableTextBoxColumn
    Private WithEvents m_colStockCode As New DataGridTextBoxColumn
    Private WithEvents m_colStockDesc As New DataGridTextBoxColumn
    Private WithEvents m_colStockBarcode As New DataGridTextBoxColumn
    Private WithEvents m_colStockTUN As New DataGridTextBoxColumn
    Private WithEvents m_colQtyOnHand As New DataGridTextBoxColumn
    Private WithEvents m_colQtyAvailable As New DataGridTextBoxColumn

#End Region

    Private Sub Scanner_Ini()
        'New Intermec
        m_intermecScanner = g_ScannerIntermec

        'Start Intermec
        EnableScanner()
    End Sub

    Private Sub ProcessBarcode(ByVal strBarcode As String)
        Try

            ' The scanner stays off for the whole lookup, so a second scan cannot start another
            ' query or open a second details dialog on top of this one. The Finally block turns it
            ' back on whether the lookup succeeds or fails.
            DisableScanner()

            Dim strWarehouse As String
            Dim intTotalRecord As Integer

            strWarehouse = CType(cboWarehouse.SelectedValue, String)
            m_dtData = clsDBStockMasters.GetStockMasters(strWarehouse, strBarcode, "")
            gridView.DataSource = m_dtData

            intTotalRecord = m_dtData.Rows.Count
            If intTotalRecord > 0 Then
                btnSelect.Enabled = True
            Else
                btnSelect.Enabled = False
            End If
            lblTotalRecord.Text = intTotalRecord.ToString

            'View If only 1 record
            If m_dtData.Rows.Count = 1 Then
                Dim selectedRow As DataRow = m_dtData.Rows(0)
                ViewProductDetails(selectedRow)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            EnableScanner()
        End Try
    End Sub

    Private Sub IntermecScanner_BarcodeRead(ByVal sender As Object, ByVal bre As Intermec.DataCollection.BarcodeReadEventArgs)
        Dim strBarcode As String = ""

        Try

            strBarcode = bre.strDataBuffer

            ' The scanned value replaces the code box and the description is cleared, so the
            ' screen shows the same criteria the lookup uses.
            txtEANBarcode.Text = strBarcode
            txtDesc.Text = ""

            ' BeginInvoke queues the lookup to run on the form's thread after this handler
            ' returns, so the database query and the dialogs it may open never run inside the
            ' scanner's callback.
            Me.BeginInvoke(New ProcessBarcodeDelegate(AddressOf ProcessBarcode), New Object() {strBarcode})
            DisableScanner()

        Catch ex As Exception
            MsgBox("ScannerRead() : " & ex.ToString)
        Finally
            EnableScanner()
        End Try
    End Sub

    Private Sub EnableScanner()
        Try
            ' Only the "Intermec" model drives a scanner. Any other model makes this a no-op, and
            ' errors are ignored so a missing scanner never stops the screen.
            Select Case g_strDeviceModel
                Case "Intermec"
                    ' Every call attaches the handler again, so each EnableScanner must be
                    ' balanced by a DisableScanner. Otherwise one scan would be processed once per
                    ' attached handler.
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

#Region "Load data into Grid  Procedures"
    Private Sub LoadWarehouse()
        Dim dt As DataTable
        Dim dr As DataRow

        dt = clsDBWarehouses.GetAllWarehouses()
        dr = dt.NewRow
        ' The "All" row is filled by column position, so the first two columns from
        ' GetAllWarehouses must be the value and the display name. Its value, 0, reaches
        ' GetStockMasters as the string "0".
        dr(0) = 0
        dr(1) = "All"
        dt.Rows.InsertAt(dr, 0)

        cboWarehouse.DataSource = dt
        cboWarehouse.DisplayMember = "WarehouseFullname"
        cboWarehouse.ValueMember = "Warehouse"
        cboWarehouse.SelectedIndex = 0
    End Sub

    Private Sub IniDataGridStyle()
        '****** ID *******
        DataGridTableStyle1.MappingName = "StockMasters"

        '****** Details *******
        m_colDetails.HeaderText = ""
        ' The columns are added in display order. The details column must stay first, because
        ' gridView_MouseDown treats a click on column 0 as a request for item details.
        m_colDetails.MappingName = "ColumnDetails"
        m_colDetails.NullText = ""
        m_colDetails.Width = 50

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colDetails)

        '****** Warehouse *******
        m_colWarehouse.Format = ""        ' Formatting not allowed here....
        m_colWarehouse.FormatInfo = Nothing     'Formatting not allowed here....
        m_colWarehouse.HeaderText = "WH"
        ' THE FOLLOWING LINE IS THE MAGIC LINE!!! 
        ' It relates the TextBoxColumn to data in the RESULTS table! 
        m_colWarehouse.MappingName = "Warehouse"
        m_colWarehouse.NullText = ""
        m_colWarehouse.Width = 30

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colWarehouse)

        '****** Location *******
        m_colLocation.Format = ""        ' Formatting not allowed here....
        m_colLocation.FormatInfo = Nothing     'Formatting not allowed here....
        m_colLocation.HeaderText = "Location"
        ' THE FOLLOWING LINE IS THE MAGIC LINE!!! 
        ' It relates the TextBoxColumn to data in the RESULTS table! 
        m_colLocation.MappingName = "Location"
        m_colLocation.NullText = ""
        m_colLocation.Width = 100

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colLocation)


        '****** Code *******
        m_colStockCode.Format = ""        ' Formatting not allowed here....
        m_colStockCode.FormatInfo = Nothing     'Formatting not allowed here....
        m_colStockCode.HeaderText = "Code"
        ' THE FOLLOWING LINE IS THE MAGIC LINE!!! 
        ' It relates the TextBoxColumn to data in the RESULTS table! 
        m_colStockCode.MappingName = "StockCode"
        m_colStockCode.NullText = ""
        m_colStockCode.Width = 70

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockCode)

        '****** Desc *******
        m_colStockDesc.Format = ""        ' Formatting not allowed here....
        m_colStockDesc.FormatInfo = Nothing     'Formatting not allowed here....
        m_colStockDesc.HeaderText = "Desc"
        ' THE FOLLOWING LINE IS THE MAGIC LINE!!! 
        ' It relates the TextBoxColumn to data in the RESULTS table! 
        m_colStockDesc.MappingName = "StockDescription"
        m_colStockDesc.NullText = ""
        m_colStockDesc.Width = 200

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockDesc)

        '****** EAN Barcode *******
        m_colStockBarcode.Format = ""        ' Formatting not allowed here....
        m_colStockBarcode.FormatInfo = Nothing     'Formatting not allowed here....
        m_colStockBarcode.HeaderText = "EAN"
        ' THE FOLLOWING LINE IS THE MAGIC LINE!!! 
        ' It relates the TextBoxColumn to data in the RESULTS table! 
        m_colStockBarcode.MappingName = "StockEANBarcode"
        m_colStockBarcode.NullText = ""
        m_colStockBarcode.Width = 100

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockBarcode)

        '****** Tun *******
        m_colStockTUN.Format = ""        ' Formatting not allowed here....
        m_colStockTUN.FormatInfo = Nothing     'Formatting not allowed here....
        m_colStockTUN.HeaderText = "TUN"
        ' THE FOLLOWING LINE IS THE MAGIC LINE!!! 
        ' It relates the TextBoxColumn to data in the RESULTS table! 
        m_colStockTUN.MappingName = "StockTUN"
        m_colStockTUN.NullText = ""
        m_colStockTUN.Width = 100

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockTUN)


        '****** Qty Available *******
        m_colQtyAvailable.Format = ""        ' Formatting not allowed here....
        m_colQtyAvailable.FormatInfo = Nothing     'Formatting not allowed here....
        m_colQtyAvailable.HeaderText = "Qty"
        ' THE FOLLOWING LINE IS THE MAGIC LINE!!! 
        ' It relates the TextBoxColumn to data in the RESULTS table! 
        m_colQtyAvailable.MappingName = "QtyAvailable"
        ' No width is set here, so this column takes the grid's default width.
        m_colQtyAvailable.NullText = ""

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colQtyAvailable)

        '****** Qty OnHand *******
        m_colQtyOnHand.Format = ""        ' Formatting not allowed here....
        m_colQtyOnHand.FormatInfo = Nothing     'Formatting not allowed here....
        m_colQtyOnHand.HeaderText = "On Hand"
        ' THE FOLLOWING LINE IS THE MAGIC LINE!!! 
        ' It relates the TextBoxColumn to data in the RESULTS table! 
        m_colQtyOnHand.MappingName = "QtyOnHand"
        m_colQtyOnHand.NullText = ""
        m_colQtyOnHand.Width = 80

        ' Add the columns to the DataGridTableStyle 
        DataGridTableStyle1.GridColumnStyles.Add(m_colQtyOnHand)

        ' Added last: when the grid already holds results, a style added without columns gets the
        ' table's own columns, and adding these again would fail.
        gridView.TableStyles.Add(DataGridTableStyle1)
    End Sub

    Private Sub ViewProductDetails(ByVal selectedRow As DataRow)
        Using frmDetails As New frmProductDetail(selectedRow)
            frmDetails.ShowDialog()
        End Using
    End Sub

    Private m_strProductCode As String = ""
    Public Property ProductCode() As String
        Get
            Return m_strProductCode
        End Get
        Set(ByVal value As String)
            m_strProductCode = value
        End Set
    End Property

    Private m_strProductDescription As String = ""
    Public Property ProductDescription() As String
        Get
            Return m_strProductDescription
        End Get
        Set(ByVal value As String)
            m_strProductDescription = value
        End Set
    End Property

    ''' <summary>
    ''' blnShowSelect turns on pick mode. The Select button is shown and the warehouse cannot be
    ''' changed, although Load still defaults it to g_strWarehouseID.
    ''' </summary>
    Public Sub New(Optional ByVal blnShowSelect As Boolean = False)
        InitializeComponent()

        btnSelect.Visible = blnShowSelect
        cboWarehouse.Enabled = Not blnShowSelect
    End Sub

    Private m_strProductEANCode As String = ""
    Public Property ProductEANCode() As String
        Get
            Return m_strProductEANCode
        End Get
        Set(ByVal value As String)
            m_strProductEANCode = value
        End Set
    End Property

    ''' <summary>
    ''' This constructor opens the form with results already loaded. dt must not be Nothing. Unlike
    ''' a scan, a single row here does not open its details automatically.
    ''' </summary>
    Public Sub New(ByVal dt As DataTable, ByVal strCode As String, Optional ByVal blnShowSelect As Boolean = False)
        Dim intTotalRecord As Integer

        InitializeComponent()

        btnSelect.Visible = blnShowSelect
        cboWarehouse.Enabled = Not blnShowSelect

        txtEANBarcode.Text = strCode
        m_dtData = dt
        gridView.DataSource = m_dtData

        intTotalRecord = m_dtData.Rows.Count
        If intTotalRecord > 0 Then
            btnSelect.Enabled = True
        Else
            btnSelect.Enabled = False
        End If
        lblTotalRecord.Text = intTotalRecord.ToString

    End Sub

    Private Sub frmProductSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The warehouse list must be bound before SelectedValue is set. The scanner starts
            ' last, so no scan arrives before the combo box and grid are ready.
            LoadWarehouse()

            'Load Data
            gridView.PreferredRowHeight = g_intGridRowHeight

            'Default the Warehouse
            cboWarehouse.SelectedValue = g_strWarehouseID

            'Init Datagrid style
            IniDataGridStyle()

            'Start scanner
            Scanner_Ini()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmProductSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Detaches this form from the shared g_ScannerIntermec so that later scans do not call
        ' into a closed form.
        DisableScanner()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnInputEANNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputEANNo.Click
        Dim txt As TextBox

        ' The scanner is paused while the input dialog is open, so a scan cannot overwrite the
        ' fields behind it.
        DisableScanner()
        txt = txtEANBarcode
        Using frmInput As New frmInputValue("Please enter Code or EAN Barcode:", txt.Text)
            If frmInput.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt.Text = CType(frmInput.InputValue, String)
            End If
        End Using
        EnableScanner()
    End Sub

    Private Sub btnInputCodeDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputDesc.Click
        Dim txt As TextBox

        DisableScanner()
        txt = txtDesc
        Using frmInput As New frmInputValue("Please enter Description:", txt.Text)
            If frmInput.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt.Text = CType(frmInput.InputValue, String)
            End If
        End Using
        EnableScanner()
    End Sub

    Private Sub gridView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridView.MouseDown
        Dim hti As DataGrid.HitTestInfo = gridView.HitTest(e.X, e.Y)

        ' The grid row index is used directly on m_dtData. This relies on the grid showing rows in
        ' table order, without sorting.
        If hti.Type = DataGrid.HitTestType.Cell And hti.Column = 0 Then
            'Click the Information Cell
            Dim selectedRow As DataRow
            ' The scanner is disabled while the details dialog is open, so scans cannot reach the
            ' form underneath it.
            selectedRow = m_dtData.Rows(hti.Row)
            DisableScanner()
            ViewProductDetails(selectedRow)
            EnableScanner()
        End If
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            Dim strWarehouse As String
            Dim strCode As String
            Dim strDesc As String
            Dim intTotalRecord As Integer
            Dim dtSynced As Date

            Try
                ' DoEvents lets the "Please wait..." label paint before the query blocks the UI
                ' thread. The outer Finally hides it again, even on the Exit Sub below.
                lblStatus.Visible = True
                Application.DoEvents()

                strWarehouse = CType(cboWarehouse.SelectedValue, String)
                strCode = txtEANBarcode.Text.Trim
                strDesc = txtDesc.Text.Trim

                ' At least one criterion is required. Warehouse alone is not enough to search.
                If strCode.Length = 0 And strDesc.Length = 0 Then
                    MessageBox.Show("Please enter either Code or Description!", "Information")
                    Exit Sub
                End If

                ' A failure to read the sync time is ignored so it cannot block the stock search.
                Try
                    'Show file syncing
                    lblSynced.Text = ""
                    dtSynced = clsDBTransactionFiles.GetFileProcessedTime("SAMASTER")

                    ' Date.MinValue means no processed time was recorded. The time is shown in
                    ' local time, day first, in the form dd/MM/yy HH:mm.
                    If dtSynced <> Date.MinValue Then lblSynced.Text = "(Synced at " & dtSynced.ToLocalTime.ToString("dd/MM/yy HH:mm") & ")" 'label might not be big enough to add " UTC" on the end.
                Catch ex As Exception
                End Try

                m_dtData = clsDBStockMasters.GetStockMasters(strWarehouse, strCode, strDesc)
                gridView.DataSource = m_dtData

                intTotalRecord = m_dtData.Rows.Count
                If intTotalRecord > 0 Then
                    btnSelect.Enabled = True
                Else
                    btnSelect.Enabled = False
                End If
                lblTotalRecord.Text = intTotalRecord.ToString

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error")
            End Try
        Finally
            lblStatus.Visible = False
            Application.DoEvents()
        End Try
    End Sub

    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        If m_blnExpanded Then
            'Shrink the gridView
            btnExpand.Location = New Point(219, 134)
            btnExpand.Text = "^"

            ' These values restore the designer layout. Both layouts end at y = 291 (158 + 133 and
            ' 29 + 262), just above the Close and Select buttons at y = 297.
            gridView.Location = New Point(5, 158)
            gridView.Size = New Size(232, 133)
            gridView.BringToFront()
            m_blnExpanded = False
        Else
            'Expand
            btnExpand.Location = New Point(219, 3)
            btnExpand.Text = "v"

            ' The expanded grid starts at y = 29 and covers the warehouse, code, description and
            ' search controls. BringToFront keeps it above them.
            gridView.Location = New Point(5, 29)
            gridView.Size = New Size(232, 262)
            gridView.BringToFront()
            m_blnExpanded = True
        End If
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            Dim intRowIndex As Integer
            Dim selectedRow As DataRow

            ' CurrentRowIndex is -1 when the grid has no current row.
            intRowIndex = gridView.CurrentRowIndex
            If intRowIndex < 0 Then
                MessageBox.Show("Please select a record!", "Information")
                Exit Sub
            End If

            ' The selected values are stored for the caller. Setting DialogResult to OK then
            ' closes the modal form, so the caller should read ProductCode, ProductDescription and
            ' ProductEANCode only after an OK result. Each is "" until a row is chosen.
            selectedRow = m_dtData.Rows(intRowIndex)
            m_strProductCode = selectedRow("StockCode").ToString
            m_strProductDescription = selectedRow("StockDescription").ToString
            m_strProductEANCode = selectedRow("StockEANBarcode").ToString

            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub m_colDetails_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colDetails.SetCellFormat
        ' Every cell in the details column is drawn in red.
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub

    'Processed in Main thread
    Private Delegate Sub ProcessBarcodeDelegate(ByVal strBarcode As String)
#End Region
End Class
End Namespace
