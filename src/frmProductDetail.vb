' Shows the details of one stock row and lets the user switch to another product by scanning its
' barcode, or queue label print jobs for the product on screen. The constructor stores the row and
' the Load handler fills the labels from it, then hooks up the shared Intermec reader. Each read
' is passed to the form's thread, looked up by barcode in the current warehouse, and the first
' match replaces the displayed row. EnableScanner and DisableScanner attach and detach the read
' handler, so calls must alternate to keep exactly one handler subscribed. Closing detaches it.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports Intermec.DataCollection

Namespace Valtatia.NexusMobilityAddon
Public Class frmProductDetail
    'dialog result
    Private m_decOrderQty As Decimal
    Private m_decReceivedQty As Decimal
    Private m_decReceivingQty As Decimal
    Private m_decRemainingQty As Decimal
    Private m_strNotes As String

    ''' <summary>
    ''' The row on display. It is set by the constructor and replaced by each successful scan, and
    ''' label printing reads its stock code, barcode and location.
    ''' </summary>
    Private m_selectedRow As DataRow

#Region "Scanner "
    Private Delegate Sub ProcessBarcodeDelegate(ByVal strBarcode As String)
    Private WithEvents m_intermecScanner As BarcodeReader

    Private Sub Scanner_Ini()
        ' The reader is the global instance. This form only switches it on and off and never
        ' disposes it.
        m_intermecScanner = g_ScannerIntermec

        'enable scanner
        EnableScanner()
    End Sub

    Private Sub IntermecScanner_BarcodeRead(ByVal sender As Object, ByVal bre As BarcodeReadEventArgs)
        Dim strTempBarcode As String = bre.strDataBuffer
        ' BeginInvoke queues ProcessBarcode on the form's UI thread and returns at once, so
        ' controls and message boxes are touched only from that thread.
        Me.BeginInvoke(New ProcessBarcodeDelegate(AddressOf ProcessBarcode), New Object() {strTempBarcode})
    End Sub

    Private Sub ProcessBarcode(ByVal strBarcode As String)
        ' This is used to retrieve data from the appropriate scanner event arguments and take whatever
        ' course of action is necessary.
        Try
            'Disable scanner to determine (Disable trigger)
            DisableScanner()

            ' The lookup passes the global warehouse, the scanned text and an empty third
            ' argument. When several rows match, only the first is shown.
            Dim dtStockMasters As DataTable = clsDBStockMasters.GetStockMasters(g_strWarehouseID, strBarcode, "")
            If dtStockMasters.Rows.Count > 0 Then
                Dim selectedRow As DataRow = dtStockMasters.Rows(0)

                LoadProductDetail(selectedRow)
            Else
                ' When nothing matches, the current row and labels stay unchanged.
                MsgBox("This code does not exist!!!", MsgBoxStyle.Exclamation, "Warning")
            End If

        Catch ex As Exception
            ' Any lookup error is shown with the full exception text. Finally re-enables the
            ' reader in every case, so one failed scan does not leave it switched off.
            MsgBox("ScannerRead() : " & ex.ToString)
        Finally
            'Enable Again
            EnableScanner()
        End Try
    End Sub
    Private Sub EnableScanner()
        'Enable the bar code engine to detect barcodes
        Try
            ' Only the "Intermec" model is handled. For any other model value these calls do
            ' nothing, and any exception is swallowed silently.
            Select Case g_strDeviceModel
                Case "Intermec"
                    AddHandler m_intermecScanner.BarcodeRead, AddressOf IntermecScanner_BarcodeRead
                    m_intermecScanner.ScannerEnable = True
            End Select
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DisableScanner()
        '**Disable trigger, Disable read
        Try
            Select Case g_strDeviceModel
                Case "Intermec"
                    ' Removing the handler here pairs with the AddHandler in EnableScanner.
                    ' Without it, every re-enable would add another subscription and each read
                    ' would run ProcessBarcode more than once.
                    RemoveHandler m_intermecScanner.BarcodeRead, AddressOf IntermecScanner_BarcodeRead
                    m_intermecScanner.ScannerEnable = False
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region
    Private Sub LoadProductDetail(ByVal selectedRow As DataRow)
        m_selectedRow = selectedRow

        Dim strStockCode As String = m_selectedRow("StockCode").ToString()
        Dim strStockDescription As String = m_selectedRow("StockDescription").ToString()
        Dim strBarcode As String = m_selectedRow("StockEANBarcode").ToString()
        Dim strStockTUN As String = m_selectedRow("StockTUN").ToString()
        Dim strLocation As String = m_selectedRow("Location").ToString()
        Dim strQtyOnHand As String = m_selectedRow("QtyOnHand").ToString()
        Dim strQtyAvailable As String = m_selectedRow("QtyAvailable").ToString()

        Dim decQtyOnHand As Decimal = clsMethods.ParseDecimal(strQtyOnHand)
        Dim decQtyAvailable As Decimal = clsMethods.ParseDecimal(strQtyAvailable)
        ' Allocated is on hand minus available. For example, on hand 10 and available 7.5 give
        ' 2.50 in N2 format, while the other two labels show the raw stored strings.
        Dim decQtyAllocated As Decimal = decQtyOnHand - decQtyAvailable

        lblStockCode.Text = strStockCode
        lblStockDesc.Text = strStockDescription
        lblBarcode.Text = strBarcode
        lblTUN.Text = strStockTUN
        lblLocation.Text = strLocation
        lblQtyOnHand.Text = strQtyOnHand
        lblQtyAvailable.Text = strQtyAvailable
        lblQtyAllocated.Text = decQtyAllocated.ToString("N2")
    End Sub

    ''' <summary>
    ''' The row is only stored here. Its columns are read in Load, so a row missing any of them
    ''' raises an error there instead.
    ''' </summary>
    Public Sub New(ByVal selectedRow As DataRow)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_selectedRow = selectedRow
    End Sub

    Private Sub frmProductDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' If loading throws, Scanner_Ini is skipped, so the reader is never enabled for this
            ' form.
            LoadProductDetail(m_selectedRow)

            Scanner_Ini()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmProductDetail_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        DisableScanner()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' OK only closes the dialog and hands no values back.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnPrintLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintLabel.Click
        ' Labels are for the row currently shown, which may have come from a scan.
        If m_selectedRow IsNot Nothing Then
            Dim strPrompt As String = "Print Label?"
            If MessageBox.Show(strPrompt, "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                Dim strMessagePrompt As String = lblStockDesc.Text
                strMessagePrompt &= vbNewLine & vbNewLine
                strMessagePrompt &= "How many labels you want to print out?"

Start:
                ' The default count is m_decReceivingQty converted to an integer.
                Using frm As New frmInputValue(strMessagePrompt, clsMethods.ParseInteger(m_decReceivingQty.ToString()), True, frmInputValue.NumericType.Integer)
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim intPrintLabel As Integer = CInt(frm.InputValue)

                        ' Cancelling the input or entering zero or less ends without creating a
                        ' job.
                        If intPrintLabel > 0 Then
                            Dim strPromptPrintLabel As String = intPrintLabel.ToString() & " labels will be printed out!!!" & vbNewLine & vbNewLine
                            strPromptPrintLabel &= "Are you sure you want to continue?"
                            If MessageBox.Show(strPromptPrintLabel, "Confimation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                                ' The job is tagged with the source "Product Lookup" and the
                                ' current UTC time.
                                Dim strStockCode As String = m_selectedRow("StockCode").ToString()
                                Dim strStockEANBarcode As String = m_selectedRow("StockEANBarcode").ToString()
                                Dim strLocation As String = m_selectedRow("Location").ToString()

                                '***Insert label print job
                                clsDBLabelPrintJobs.Insert(strStockCode, strStockEANBarcode, strLocation, intPrintLabel, "Product Lookup", Date.UtcNow, False)
                            Else
                                ' Answering No reopens the count prompt with the same default.
                                ' Confirming, cancelling or entering zero are the only ways out.
                                GoTo Start
                            End If
                        End If
                    End If
                End Using
            End If
        End If
    End Sub
End Class
End Namespace
