' Runs the picking screen for one sales order on a handheld device. On load it styles the grid,
' then a timer loads the order's detail rows into one DataTable that the grid binds to. A scan or
' a tap on the first grid column opens a picking dialog, which is given that same table and a row
' index; after OK the grid is redrawn. Scanner events are queued onto the form with BeginInvoke,
' and the scanner handler is detached while a dialog is open. Finish only flags the order as
' picked in the database when every row's picked quantity equals its pick quantity.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Linq
Imports DataGridCustomColumns
Imports Intermec.DataCollection

Namespace Valtatia.NexusMobilityAddon
Public Class frmSOPicking

    ''' <summary>
    ''' Database ID of the order, -1 until the constructor sets it; used both to load the details
    ''' and to flag the order as picked.
    ''' </summary>
    Private m_intSOID As Integer = -1
    Private m_strOrderNo As String = ""
    ''' <summary>
    ''' Tracks which of the two grid layouts btnExpand_Click is showing.
    ''' </summary>
    Private m_blnExpanded As Boolean = False
    ''' <summary>
    ''' The grid's data source and the table handed to the picking dialog. Grid row numbers are used
    ''' directly as indexes into its Rows.
    ''' </summary>
    Private m_dtData As DataTable
    ''' <summary>
    ''' True when the order was already picked on opening; this disables scanning, grid taps and
    ''' Finish.
    ''' </summary>
    Private m_blnIsPicked As Boolean = False

    ''' <summary>
    ''' Its MappingName must equal the bound table's TableName, or the grid falls back to default
    ''' columns.
    ''' </summary>
    Private WithEvents DataGridTableStyle1 As DataGridTableStyle = New DataGridTableStyle()
    Private WithEvents m_colEdit As FormattableTextBoxColumn = New FormattableTextBoxColumn()
    Private WithEvents m_colLineNo As FormattableTextBoxColumn = New FormattableTextBoxColumn()
    Private WithEvents m_colStockCode As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private WithEvents m_colOrderedQty As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private WithEvents m_colQtyToPick As FormattableTextBoxColumn = New FormattableTextBoxColumn()
    Private WithEvents m_colPickedQty As FormattableTextBoxColumn = New FormattableTextBoxColumn()
    Private WithEvents m_colUnit As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private WithEvents m_colStockDesc As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private WithEvents m_colLocation As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private WithEvents m_intermecScanner As BarcodeReader
    ''' <summary>
    ''' Not declared WithEvents because no format handler is attached to these two columns.
    ''' </summary>
    Private m_colID As DataGridTextBoxColumn = New DataGridTextBoxColumn()
    Private m_colStockEANBarcode As DataGridTextBoxColumn = New DataGridTextBoxColumn()

#Region "SCANNER"

    Private Sub Scanner_Ini()
        ' Uses the shared global reader rather than creating one; called only for orders not yet
        ' picked.
        m_intermecScanner = g_ScannerIntermec
        EnableScanner()
    End Sub

    Private Sub IntermecScanner_BarcodeRead(ByVal sender As Object, ByVal bre As BarcodeReadEventArgs)
        ' Queues ProcessBarcode on the form's thread and returns at once, so the dialog and grid
        ' updates run on the UI thread.
        BeginInvoke(New ProcessBarcodeDelegate(AddressOf ProcessBarcode), bre.strDataBuffer)
    End Sub

    Private Delegate Sub ProcessBarcodeDelegate(ByVal strBarcode As String)
    Private Sub ProcessBarcode(ByVal strBarcode As String)
        Try
            ' Stops further scans while the modal picking dialog is open; the Finally block turns
            ' the scanner back on even after an error.
            DisableScanner()

            Dim drResults() As DataRow
            ' Matches the scan against either the EAN barcode or the stock code. Single quotes are
            ' doubled so the filter stays valid, e.g. a scan of AB'1 becomes 'AB''1'.
            drResults = m_dtData.Select("StockEANBarcode='" & strBarcode.ToString.Replace("'", "''") & "' OR StockCode='" & strBarcode.ToString.Replace("'", "''") & "'")

            If drResults.Count > 0 Then
                ' If several lines share the code, only the first matching row is picked. True
                ' tells the dialog to increase the quantity.
                Dim drScannedItem As DataRow = drResults(0)
                StartPickingItem(drScannedItem, True)
            Else
                MessageBox.Show("Wrong Stock!!!" & vbCrLf & vbCrLf & "This Sales Order does not have this stock!", "Error")
            End If

        Catch ex As Exception
            MsgBox("ScannerRead() : " & ex.ToString)
        Finally
            EnableScanner()
        End Try

    End Sub

    ''' <summary>
    ''' Only the "Intermec" model does anything; other models are a no-op and errors are swallowed.
    ''' Each call adds a handler, so enable and disable calls must alternate, or each scan would be
    ''' delivered twice.
    ''' </summary>
    Private Sub EnableScanner()
        Try
            Select Case g_strDeviceModel
                Case "Intermec"
                    AddHandler m_intermecScanner.BarcodeRead, AddressOf IntermecScanner_BarcodeRead
                    m_intermecScanner.ScannerEnable = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of EnableScanner: removes the handler added there and switches the reader off.
    ''' </summary>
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

    ''' <summary>
    ''' Columns are added in display order. m_colEdit becomes column 0, which gridView_MouseDown
    ''' treats as the edit trigger. Width 0 hides the line number and ID while keeping them bound.
    ''' </summary>
    Private Sub IniDataGridStyle()
        DataGridTableStyle1.MappingName = "SalesOrderDetails"
        gridView.TableStyles.Add(DataGridTableStyle1)

        With m_colEdit
            .HeaderText = ""
            .MappingName = "ColumnEdit"
            .NullText = ""
            .Width = 40
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colEdit)

        ''Gridview setup LINE NO
        With m_colLineNo
            .HeaderText = "Line No"
            .MappingName = "SalesOrderLineNo"
            .NullText = ""
            .Width = 0
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colLineNo)

        With m_colID
            .HeaderText = ""
            .MappingName = "ID"
            .NullText = ""
            .Width = 0
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colID)

        With m_colLocation
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Location"
            .MappingName = "Location"
            .NullText = ""
            .Width = 100
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colLocation)

        ''Gridview setup Stock Code
        With m_colStockCode
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Stock Code"
            .MappingName = "StockCode"
            .NullText = ""
            .Width = 70
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockCode)

        With m_colStockDesc
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Desc"
            .MappingName = "StockDescription"
            .NullText = ""
            .Width = 200
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockDesc)

        With m_colStockEANBarcode
            .HeaderText = "Barcode"
            .MappingName = "StockEANBarcode"
            .NullText = ""
            .Width = 100
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colStockEANBarcode)

        With m_colPickedQty
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Picked Qty"
            .MappingName = "PickedQty"
            .NullText = ""
            .Width = 70
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colPickedQty)

        With m_colQtyToPick
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Qty to Pick"
            .MappingName = "PickQty"
            .NullText = ""
            .Width = 70
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colQtyToPick)

        With m_colOrderedQty
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Ordered Qty"
            .MappingName = "OrderedQty"
            .NullText = ""
            .Width = 70
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colOrderedQty)

        With m_colUnit
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Unit"
            .MappingName = "Unit"
            .NullText = ""
        End With
        DataGridTableStyle1.GridColumnStyles.Add(m_colUnit)

    End Sub

    Private Sub LoadSalesOrdersDetails(ByVal intSOID As Integer)
        Dim intTotalRecord As Integer

        ' Replaces the table on every call, so any earlier reference to the old table no longer
        ' reflects the grid.
        m_dtData = clsDBSalesOrderDetails.GetSalesOrderDetails(intSOID)
        gridView.DataSource = m_dtData

        intTotalRecord = m_dtData.Rows.Count
        lblTotalRecord.Text = intTotalRecord.ToString

    End Sub

    Private Sub StartPickingItem(ByVal selectedRow As DataRow, ByVal blnIncreaseQty As Boolean)
        ' The dialog receives the table and a row index rather than the row itself. The same index
        ' is then used to reselect and scroll to the row after OK. A cancelled dialog leaves the
        ' grid untouched.
        Dim intIndex As Integer = m_dtData.Rows.IndexOf(selectedRow)
        Using frmPickingItem As New frmSOPickingItem(m_dtData, intIndex, blnIncreaseQty)
            If frmPickingItem.ShowDialog() = DialogResult.OK Then
                gridView.Refresh()
                gridView.Select(intIndex)
                gridView.ScrollToRow(intIndex)
            End If
        End Using
    End Sub

    Public Sub New(ByVal intSOID As Integer, ByVal strOrderNo As String, _
                   ByVal strCustomerName As String, _
                   ByVal blnIsPicked As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Only stores values and fills the labels; the scanner and data are set up later in the
        ' Load handler.
        Me.m_intSOID = intSOID
        Me.m_strOrderNo = strOrderNo
        Me.m_blnIsPicked = blnIsPicked
        ' Add any initialization after the InitializeComponent() call.
        Me.lblSONo.Text = strOrderNo
        Me.lblCustomerName.Text = strCustomerName


    End Sub

    Private Sub frmSOPicking_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblStatus.Visible = True
            gridView.PreferredRowHeight = g_intGridRowHeight
            ' Paints the status label before the grid setup and before the timer starts the data
            ' load.
            Application.DoEvents()

            ' A picked order is read-only, so the scanner is never initialised for it.
            If m_blnIsPicked = True Then
                btnFinish.Enabled = False
                lblPickedMsg.Visible = True
            Else
                lblPickedMsg.Visible = False
                Scanner_Ini() 'use to initialize the Barcode scanner
            End If


            IniDataGridStyle()  'use to inintialize the datagrid's row & col
            ' Loading is deferred to the timer so the form is shown with its status label before
            ' the query runs.
            tmrLoadingData.Enabled = True 'use to set timer = true, loading data

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmSOPicking_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        DisableScanner()
    End Sub

    Private Sub tmrLoadingData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLoadingData.Tick
        Try
            ' The timer is disabled first so the load runs only once.
            tmrLoadingData.Enabled = False
            LoadSalesOrdersDetails(Me.m_intSOID)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            lblStatus.Visible = False
            Application.DoEvents()
        End Try
    End Sub

    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        ' Toggles between two layouts that both end at y 291: collapsed 137 + 154 and expanded 29
        ' + 262. The button moves to the top in expanded mode.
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

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the modal form and returns Cancel to its caller.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Try
            Dim blnOK As Boolean = True
            Dim drRow As DataRow
            ' The first row whose PickQty differs from PickedQty aborts with a message naming its
            ' description, e.g. 5 to pick and 3 picked. A null quantity makes CDec throw, which
            ' the Catch reports.
            For Each drRow In m_dtData.Rows
                Dim strDesc As String = drRow("StockDescription").ToString
                Dim decQtyToPick As Decimal = CDec(drRow("PickQty"))
                Dim decPickedQty As Decimal = CDec(drRow("PickedQty"))
                If decQtyToPick <> decPickedQty Then
                    MessageBox.Show("Stock '" & strDesc & "' has not been fully picked", "Error")
                    Exit Sub
                End If
            Next

            Dim dlgResult As DialogResult = MessageBox.Show("Are you sure you want to finish this Sales Order?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If dlgResult = Windows.Forms.DialogResult.Yes Then
                ' Runs only after every row has matched and the user has confirmed; it sets
                ' IsPicked for this order, then returns OK.
                clsDBSalesOrders.Update(m_intSOID, New System.Data.SqlClient.SqlParameter("@IsPicked", True))
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gridView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridView.MouseDown
        With Me.gridView

            ' Taps are ignored for orders that were already picked.
            If m_blnIsPicked = True Then
                Exit Sub
            End If

            Dim hi As DataGrid.HitTestInfo = .HitTest(e.X, e.Y)
            ' Only a hit on a cell in column 0, the edit column, opens the dialog.
            If (hi.Type = DataGrid.HitTestType.Cell) And (hi.Column = 0) Then
                ' The scanner is switched off so a scan cannot open a second dialog while this one
                ' is shown.
                DisableScanner()
                Dim drItemRowSelected As DataRow
                ' hi.Row is used as a table row index, so grid rows must stay in table order.
                drItemRowSelected = m_dtData.Rows(hi.Row)
                StartPickingItem(drItemRowSelected, False)
                EnableScanner()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The edit, picked quantity and quantity to pick columns are drawn in red text.
    ''' </summary>
    Private Sub m_colEdit_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colEdit.SetCellFormat
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub

    Private Sub m_colPickedQty_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colPickedQty.SetCellFormat
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub

    Private Sub m_colQtyToPick_SetCellFormat(ByVal sender As Object, ByVal e As DataGridCustomColumns.DataGridFormatCellEventArgs) Handles m_colQtyToPick.SetCellFormat
        e.ForeBrush = New SolidBrush(Color.Red)
    End Sub
End Class
End Namespace
