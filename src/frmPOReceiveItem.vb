' Receives one purchase order line. The constructor stores the line's identifiers and quantities,
' shows them in labels and pre-fills the editable receiving quantity. OK can come from the button,
' from Enter in the quantity box or from Enter on the form. It parses the box and recomputes the
' remaining quantity as ordered minus already received minus receiving. It rejects empty or
' over-receiving input, saves both quantities for the detail ID, optionally queues label printing,
' then sets DialogResult to OK so callers can read ReceivingQty and RemainingQty.
Imports System.Data.SqlClient

Namespace Valtatia.NexusMobilityAddon
Public Class frmPOReceiveItem
    Private m_decOrderQty As Decimal
    Private m_decReceivedQty As Decimal
    Private m_decReceivingQty As Decimal
    Private m_decRemainingQty As Decimal
    Private m_strNotes As String
    ''' <summary>
    ''' Stays -1 until the constructor assigns the detail ID that btnOK_Click passes to the update.
    ''' </summary>
    Private m_lngPODetailID As Long = -1
    Private m_strPONumber As String = ""
    Private m_strStockCode As String = ""
    Private m_strStockEANCode As String = ""
    Private m_strStockLocation As String = ""

#Region "Properties"
    ''' <summary>
    ''' The constructor never sets the receiving value, so this reads 0 until btnOK_Click has parsed
    ''' the box; RemainingQty instead starts with the constructor's value and is overwritten on each
    ''' OK attempt.
    ''' </summary>
    Public Property ReceivingQty() As Decimal
        Get
            Return m_decReceivingQty
        End Get
        Set(ByVal value As Decimal)
            m_decReceivingQty = value
        End Set
    End Property
    Public Property RemainingQty() As Decimal
        Get
            Return m_decRemainingQty
        End Get
        Set(ByVal value As Decimal)
            m_decRemainingQty = value
        End Set
    End Property
#End Region


#Region "Load & Close"
    Public Sub New(ByVal strPONumber As String, ByVal lngPODetailID As Long, ByVal strStockCode As String, ByVal strStockEANCode As String, ByVal strStockDesc As String, ByVal strLocation As String, _
    ByVal decOrderedQty As Decimal, ByVal decReceivedQty As Decimal, ByVal decReceivingQty As Decimal, ByVal decRemainingQty As Decimal, _
    ByVal strNotes As String, ByVal strQtyAllocated As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_lngPODetailID = lngPODetailID

        m_decOrderQty = decOrderedQty
        m_decRemainingQty = decRemainingQty
        m_decReceivedQty = decReceivedQty
        m_strPONumber = strPONumber
        m_strStockCode = strStockCode
        m_strStockLocation = strLocation
        m_strStockEANCode = strStockEANCode

        lblStockCode.Text = strStockCode
        lblStockDesc.Text = strStockDesc
        lblLocation.Text = strLocation
        ' Decimal values are assigned to Text directly and rely on implicit conversion to String.
        lblQty.Text = m_decOrderQty
        lblReceived.Text = m_decReceivedQty
        lblRemaining.Text = decRemainingQty
        lblQtyAllocated.Text = strQtyAllocated
        txtReceivingQty.Text = decReceivingQty
        lblNotes.Text = strNotes

    End Sub

    Private Sub frmPOReceiveItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Focusing and selecting the pre-filled quantity lets the first keystroke replace it.
        txtReceivingQty.Focus()
        txtReceivingQty.SelectAll()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim parameters As List(Of SqlParameter)
            Dim strReceivingQty As String = txtReceivingQty.Text.Trim

            m_decReceivingQty = clsMethods.ParseDecimal(strReceivingQty)
            ' Example: ordered 10, previously received 4, receiving 7 gives remaining -1, which
            ' the check below rejects; receiving 6 gives 0 and is accepted.
            m_decRemainingQty = m_decOrderQty - m_decReceivedQty - m_decReceivingQty

            'Check Input - Receiving Qty
            If strReceivingQty.Length = 0 Then
                MessageBox.Show("Please enter receiving Quantity!", "Error")
                Exit Sub
            ElseIf m_decRemainingQty < 0 Then
                MessageBox.Show("You are receiving more than what is ordered!", "Error")
                Exit Sub
            End If

            parameters = New List(Of SqlParameter)

            ' Only the receiving and remaining quantities are sent; the previously received total
            ' is not changed here.
            parameters.Add(New SqlParameter("@ReceivingQty", m_decReceivingQty))
            parameters.Add(New SqlParameter("@RemainingQty", m_decRemainingQty))

            'update record 
            clsDBPurchaseOrderDetails.Update(m_lngPODetailID, parameters.ToArray)

            'print label
            Try
                ' The quantity is already saved by now. Any exception while queuing labels is
                ' shown and caught here, so the form still closes with OK.
                If MessageBox.Show("Print Label?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                    Dim strMessagePrompt As String = lblStockDesc.Text
                    strMessagePrompt = strMessagePrompt & vbNewLine & vbNewLine
                    strMessagePrompt = strMessagePrompt & "How many labels you want to print out?"
RetryPrint:
                    ' The default label count comes from the receiving quantity, converted to text
                    ' and then parsed as an integer.
                    Using frm As New frmInputValue(strMessagePrompt, clsMethods.ParseInteger(m_decReceivingQty.ToString), True, frmInputValue.NumericType.Integer)
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim intLabelQty As Integer = CInt(frm.InputValue)
                            ' A count of zero or less skips printing without asking again.
                            If intLabelQty > 0 Then
                                If MessageBox.Show(intLabelQty.ToString & " labels will be printed out!!!" & vbNewLine + vbNewLine + "Are you sure you want to continue?", "Confimation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                                    Dim strPONo As String = "PO-" & m_strPONumber
                                    ' The job records the stock code, EAN and location, the PO
                                    ' number prefixed with "PO-", and the current UTC time.
                                    clsDBLabelPrintJobs.Insert(m_strStockCode, m_strStockEANCode, m_strStockLocation, intLabelQty, strPONo, DateTime.UtcNow, False)
                                Else
                                    ' Declining the confirmation jumps back and reopens the count
                                    ' prompt. Leaving the Using block this way disposes the
                                    ' current prompt first. Cancelling the prompt is the only way
                                    ' out of this loop apart from confirming.
                                    GoTo RetryPrint
                                End If
                            End If
                        End If
                    End Using
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error")
            End Try

            ' Reached even if label queuing failed, because the inner Catch has already handled
            ' that error.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ' A failure in parsing or in the update lands here, and DialogResult is left unset.
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
#End Region

    Private Sub btnInputQuantity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputQuantity.Click
        With Me.txtReceivingQty
            ' Opens a decimal entry dialog pre-filled with the box's current text; the box changes
            ' only if that dialog returns OK.
            Using frm As New frmInputValue("Please enter Quantity:", .Text, True, frmInputValue.NumericType.Decimal)
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    .Text = frm.InputValue
                End If
            End Using
        End With
    End Sub

    Private Sub txtReceivingQty_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReceivingQty.KeyPress
        ' Enter (13) submits. Any key other than a digit (48–57), backspace (8) or period (46) is
        ' swallowed. A second period is blocked so the box holds at most one decimal point when
        ' typed.
        If Asc(e.KeyChar) = 13 Then
            ' Nothing is passed for sender and args because btnOK_Click does not use them.
            btnOK_Click(Nothing, Nothing)
        ElseIf (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) AndAlso Asc(e.KeyChar) <> 8 AndAlso Asc(e.KeyChar) <> 46 Then
            e.Handled = True
        ElseIf Asc(e.KeyChar) = 46 AndAlso txtReceivingQty.Text.Contains(".") Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtReceivingQty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReceivingQty.TextChanged

    End Sub

    ''' <summary>
    ''' Enter is the only key handled; the arrow-key branches are empty.
    ''' </summary>
    Private Sub frmPOReceiveItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Up Then
        End If

        If e.KeyCode = Keys.Down Then
        End If
        If e.KeyCode = Keys.Left Then
        End If
        If e.KeyCode = Keys.Right Then
        End If
        If e.KeyCode = Keys.Enter Then
            btnOK_Click(Nothing, Nothing)
        End If
    End Sub
End Class
End Namespace
