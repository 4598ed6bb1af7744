' A handheld picking screen that shows one sales-order line at a time from a DataTable of order
' lines passed in by the caller. On load it shows the chosen row through DoPickingItem and then
' starts the scanner. Each scan finds the matching row by EAN or stock code and passes it back
' through DoPickingItem. That method saves the previous line's quantity before switching lines, or
' adds one when the same line is scanned again. OK or Enter saves the shown line's quantity and
' notes to the database and its row, then closes with OK.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Intermec.DataCollection

Namespace Valtatia.NexusMobilityAddon
Public Class frmSOPickingItem
    
#Region "Declarations"

    ''' <summary>
    ''' Detail ID saved by btnOK_Click and, when the line changes, by DoPickingItem for the line
    ''' being left.
    ''' </summary>
    Dim m_lngSODetailID As Long = -1
    ''' <summary>
    ''' ID of the line on screen. It stays -1 until the first DoPickingItem call, which is how that
    ''' call knows to take the quantity from the row instead of the text box.
    ''' </summary>
    Dim m_lngSODetailIDPrevious As Long = -1
    Dim m_decPickedQty As Decimal
    Dim m_decQtyToPick As Decimal
    Dim m_strNotes As String
    Dim m_strStockCode As String
    Dim m_strStockEANCode As String
    Dim m_dtData As DataTable
    Dim m_intSelectedRowIndex As Integer
    Dim m_blnIncreaseQty As Boolean = False
    ''' <summary>
    ''' Row currently on screen; it receives PickedQty when the user moves to another line or
    ''' presses OK.
    ''' </summary>
    Dim m_selectedRowPrevious As DataRow
    ''' <summary>
    ''' Declared WithEvents but with no Handles clause, so reads reach this form only while
    ''' EnableScanner has attached the handler.
    ''' </summary>
    Dim WithEvents m_intermecScanner As BarcodeReader
#End Region

#Region "Properties"
    Public Property PickedQty() As Decimal
        Get
            Return m_decPickedQty
        End Get
        Set(ByVal Value As Decimal)
            m_decPickedQty = Value
        End Set
    End Property
#End Region

#Region "Handheld Scanner"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''                            Scanner functions                                            ''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Scanner_Ini()
        ' Uses the shared scanner object; EnableScanner then attaches the read handler to it.
        m_intermecScanner = g_ScannerIntermec
        EnableScanner()
    End Sub
    Private Sub IntermecScanner_BarcodeRead(ByVal sender As Object, ByVal bre As Intermec.DataCollection.BarcodeReadEventArgs)
        ' BeginInvoke queues ProcessBarcode on the form's UI thread, so the labels and text box
        ' are changed only there.
        BeginInvoke(New ProcessBarcodeDelegate(AddressOf ProcessBarcode), bre.strDataBuffer)
    End Sub
    Private Delegate Sub ProcessBarcodeDelegate(ByVal strBarcode As String)
    Private Sub ProcessBarcode(ByVal strBarcode As String)
        Try
            ' Detaching the handler first stops further reads from queuing while this scan is
            ' handled. Finally re-attaches it even after an error.
            DisableScanner()

            Dim listDataRow As DataRow()
            Dim selectedRow As DataRow

            ' Single quotes are doubled so the barcode stays one literal in the filter; for
            ' example AB'1 becomes 'AB''1'. A match on either EAN or stock code counts, and only
            ' the first matching row is used.
            listDataRow = m_dtData.Select("StockEANBarcode='" & strBarcode.ToString.Replace("'", "''") & "' OR StockCode='" & strBarcode.ToString.Replace("'", "''") & "'")
            If listDataRow.Count > 0 Then
                selectedRow = listDataRow(0)
                ' True makes the scan count one more unit of the matched line.
                DoPickingItem(selectedRow, True)
            Else
                MessageBox.Show("Wrong Stock!!!" & vbNewLine & vbNewLine & _
                    "This Sales Order does not have this stock!", "Error")
            End If

        Catch ex As Exception
            MsgBox("ScannerRead() : " & ex.ToString)
        Finally
            EnableScanner()
        End Try
    End Sub

    Private Sub EnableScanner()
        Try
            ' Only the "Intermec" model has a scanner wired up here; any other model leaves
            ' scanning off.
            Select Case (g_strDeviceModel)
                Case "Intermec"
                    AddHandler m_intermecScanner.BarcodeRead, AddressOf IntermecScanner_BarcodeRead
                    m_intermecScanner.ScannerEnable = True
            End Select
        Catch ex As Exception

        End Try
    End Sub
    Private Sub DisableScanner()
        Try
            Select Case (g_strDeviceModel)
                Case "Intermec"
                    RemoveHandler m_intermecScanner.BarcodeRead, AddressOf IntermecScanner_BarcodeRead
                    m_intermecScanner.ScannerEnable = False
            End Select
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Shows selectedRow and decides where its picked quantity starts: from the row's PickedQty
    ''' when no line has been shown yet. When a different line is chosen, it first checks and saves
    ''' the text box value for the old line. When the same line comes again, it keeps the text box
    ''' value. With blnIncreaseQty it then adds one, so PickQty 5 with 4.00 in the box becomes 5.00,
    ''' and a further scan is refused with a message.
    ''' </summary>
    Private Sub DoPickingItem(ByVal selectedRow As DataRow, ByVal blnIncreaseQty As Boolean)
        Dim lngSODetailID As Long
        Dim strStockCode As String, strStockDescription As String, strLocation As String, _
        strBackOrderedQty As String, strPickQty As String, strPickedQty As String, _
        strNotes As String, strAllocatedQty As String

        lngSODetailID = CLng(selectedRow("ID").ToString)
        strStockCode = selectedRow("StockCode").ToString
        strStockDescription = selectedRow("StockDescription").ToString
        strLocation = selectedRow("Location").ToString
        strPickQty = selectedRow("PickQty").ToString
        strBackOrderedQty = selectedRow("BackOrderedQty").ToString
        strPickedQty = selectedRow("PickedQty").ToString
        strNotes = selectedRow("Notes").ToString
        strAllocatedQty = selectedRow("QtyAllocated").ToString


        If m_lngSODetailIDPrevious = -1 Then
            m_decPickedQty = clsMethods.ParseDecimal(strPickedQty)
        End If

        If m_lngSODetailIDPrevious <> -1 Then
            If lngSODetailID <> m_lngSODetailIDPrevious Then
                'UPDATE SO DETAILS 
                Dim decQtyToPick As Decimal
                decQtyToPick = CDec(m_selectedRowPrevious("PickQty"))

                Dim decPicked As Decimal
                decPicked = clsMethods.ParseDecimal(txtPickedQty.Text.Trim)

                ' On refusal the method returns before any field changes, so the old line stays on
                ' screen for its quantity to be corrected.
                If decPicked > decQtyToPick Then
                    MessageBox.Show("You are picking more than what is required!", "Error")
                    Return
                Else
                    m_selectedRowPrevious("PickedQty") = decPicked
                    'Update PickedQty into DB
                    Dim details As List(Of SqlParameter) = New List(Of SqlParameter)
                    details.Add(New SqlParameter("@PickedQty", decPicked))
                    ' m_lngSODetailID still holds the old line's ID here because it is reassigned
                    ' only further down.
                    clsDBSalesOrderDetails.Update(m_lngSODetailID, details.ToArray)

                    ' The new line starts from its own stored picked quantity. Rescanning the same
                    ' line counts on from the quantity in the text box instead.
                    m_decPickedQty = clsMethods.ParseDecimal(strPickedQty)
                End If
            Else
                m_decPickedQty = clsMethods.ParseDecimal(txtPickedQty.Text.Trim)
            End If
        End If

        m_strNotes = strNotes
        m_lngSODetailID = lngSODetailID
        m_decQtyToPick = clsMethods.ParseDecimal(strPickQty)

        lblStockCode.Text = strStockCode
        lblStockDesc.Text = strStockDescription
        lblLocation.Text = strLocation
        lblQtyToPick.Text = CStr(m_decQtyToPick)
        lblBOQty.Text = strBackOrderedQty
        lblQtyAllocated.Text = strAllocatedQty
        txtPickedQty.Text = m_decPickedQty.ToString("N2")

        lblNotes.Text = strNotes

        txtPickedQty.Focus()
        txtPickedQty.SelectAll()

        ' Set only after the line is shown, so the next call compares against this line.
        m_lngSODetailIDPrevious = lngSODetailID
        m_selectedRowPrevious = selectedRow

        If blnIncreaseQty Then
            'Increase Qty+1
            If m_decPickedQty >= m_decQtyToPick Then
                MessageBox.Show("You are picking more than what is required!", "Error")
                ' The line is already shown at this point; only the increment is skipped.
                Return
            Else
                m_decPickedQty += 1.0
                txtPickedQty.Text = m_decPickedQty.ToString("N2")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form keeps the caller's DataTable object, so PickedQty values written to its rows are
    ''' seen by the caller after the dialog closes.
    ''' </summary>
    Public Sub New(ByRef dtSOPickingData As DataTable, ByVal intSelectedRowIndex As Integer, ByVal blnIncreaseQty As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_dtData = dtSOPickingData
        m_intSelectedRowIndex = intSelectedRowIndex
        Me.m_blnIncreaseQty = blnIncreaseQty
    End Sub

    Private Sub frmSOPickingItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim selectedRow As DataRow
            selectedRow = m_dtData.Rows(m_intSelectedRowIndex)

            DoPickingItem(selectedRow, m_blnIncreaseQty)

            Scanner_Ini()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmSOPickingItem_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Detaches the read handler and turns the scanner off, so scans after closing do not reach
        ' this form.
        DisableScanner()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Only the shown line's unsaved quantity is lost; quantities saved when switching lines
        ' stay in the database. Answering No leaves the form open.
        If MessageBox.Show("The current item picking's quantity will not be saved!!! " & vbNewLine & vbNewLine & _
                        "Are you sure you want to cancel it?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try    'BUGNET 1547
            'UPDATE PICKEDQTY                          ''''''''''
            m_decPickedQty = clsMethods.ParseDecimal(txtPickedQty.Text)

            ' A quantity equal to PickQty is allowed; only more than required is refused, and the
            ' form then stays open.
            If m_decPickedQty > m_decQtyToPick Then
                MessageBox.Show("You are picking more than what is required!", "Error")
            Else
                'Update PickedQty into DB
                Dim details As List(Of SqlParameter) = New List(Of SqlParameter)
                details.Add(New SqlParameter("@PickedQty", m_decPickedQty))
                details.Add(New SqlParameter("@Notes", m_strNotes))
                clsDBSalesOrderDetails.Update(m_lngSODetailID, details.ToArray)

                ' m_selectedRowPrevious is the row on screen, as set by DoPickingItem.
                m_selectedRowPrevious("PickedQty") = m_decPickedQty

                ' Setting DialogResult closes the modal form with OK.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub
    Private Sub btnInputQuantity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInputQuantity.Click
        With txtPickedQty
            ' The current text is offered as the starting value, and the text box changes only if
            ' the input dialog returns OK.
            Using f As New frmInputValue("Please enter Quantity:", .Text, True, frmInputValue.NumericType.All)
                If f.ShowDialog = DialogResult.OK Then
                    .Text = CStr(f.InputValue)
                End If
            End Using
        End With
    End Sub

    Private Sub txtPickedQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPickedQty.KeyPress
        ' Keys.Enter is 13, the carriage-return character, so pressing Enter in the box saves the
        ' same way as the OK button.
        If Asc(e.KeyChar) = Keys.Enter Then
            btnOK_Click(Nothing, Nothing)
        ElseIf (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) AndAlso Asc(e.KeyChar) <> 8 AndAlso Asc(e.KeyChar) <> 46 Then 'allow only digits, backspace and "."
            e.Handled = True
        ElseIf Asc(e.KeyChar) = 46 AndAlso txtPickedQty.Text.Contains(".") Then 'if user presses . check if it's already in the string. if so raise the keypresshandle flag.
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub
    Private Sub frmSOPickingItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Up Then

        End If
        If e.KeyCode = Keys.Down Then

        End If
        If e.KeyCode = Keys.Left Then

        End If
        If e.KeyCode = Keys.Right Then

        End If
        ' Enter at form level also saves through btnOK_Click, which does not use its sender or
        ' event arguments.
        If e.KeyCode = Keys.Enter Then
            btnOK_Click(Nothing, Nothing)
        End If
    End Sub
End Class
End Namespace
