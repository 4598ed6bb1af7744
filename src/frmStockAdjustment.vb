' A handheld form that records one stock adjustment. The user picks a product by scanning a
' barcode or by searching, sets a signed quantity and notes, and confirms, which saves a row
' through clsDBStockAdjustments.Insert. Scans come in on the shared reader's BarcodeRead event and
' are passed to the UI thread, then looked up in the local stock masters for g_strWarehouseID. Two
' fields hold the shared state: m_blnDeduct gives the quantity its sign, and m_blnProductFound
' decides whether Finish may save. The scan handler is detached around each product search dialog
' and attached again afterwards.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.ComponentModel
Imports Intermec.DataCollection


Namespace Valtatia.NexusMobilityAddon
Public Class frmStockAdjustment
    ''' <summary>
    ''' True means the quantity is shown and saved as a negative number; a new form starts in Deduct
    ''' mode.
    ''' </summary>
    Dim m_blnDeduct As Boolean = True
    ''' <summary>
    ''' Set only when a product is chosen by scan or lookup, and cleared at the start of each one;
    ''' btnFinish_Click refuses to save while it is False.
    ''' </summary>
    Dim m_blnProductFound As Boolean = False

#Region "Intermec Scanner"
    ''' <summary>
    ''' Carries the scanned string to ProcessBarcode through BeginInvoke.
    ''' </summary>
    Private Delegate Sub ProcessBarcodeDelegate(ByVal strBarcode As String)
    Private WithEvents m_intermecScanner As BarcodeReader

    Private Sub Scanner_Ini()
        ' The form uses the reader held in g_ScannerIntermec rather than creating its own.
        m_intermecScanner = g_ScannerIntermec
        EnableScanner()
    End Sub

    Private Sub EnableScanner()
        Try
            ' Only the "Intermec" model is handled; for any other g_strDeviceModel nothing is
            ' attached, and exceptions are swallowed.
            Select Case g_strDeviceModel
                Case "Intermec"

                    ' Each call adds another handler, so EnableScanner and DisableScanner must
                    ' stay paired or one scan would run ProcessBarcode more than once.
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

    Private Sub IntermecScanner_BarcodeRead(ByVal sender As Object, ByVal bre As BarcodeReadEventArgs)
        Dim strBarcode As String = bre.strDataBuffer
        ' BeginInvoke queues ProcessBarcode on the form's UI thread and returns without waiting,
        ' so the controls are only touched from that thread.
        Me.BeginInvoke(New ProcessBarcodeDelegate(AddressOf ProcessBarcode), New Object() {strBarcode})
    End Sub

    ''' <summary>
    ''' When a barcode is scanned, use it to look up the stock master in the local database.
    ''' </summary>
    ''' <param name="strBarcode">The barcode which is read from the scanner.</param>
    Private Sub ProcessBarcode(ByVal strBarcode As String)
        Try
            m_blnProductFound = False
            ' Detaching here keeps a second scan from starting while the lookup or dialog runs;
            ' the Finally block attaches the handler again even after an error.
            DisableScanner()
            Dim dt As DataTable = clsDBStockMasters.GetStockMasters(g_strWarehouseID, strBarcode)
            Dim intCount As Integer = dt.Rows.Count
            ' Several stock masters match the barcode, so the user chooses one; cancelling leaves
            ' m_blnProductFound False and the quantity unchanged.
            If intCount > 1 Then
                Using frm As New frmProductSearch(dt, strBarcode, True)
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Me.lblStockCode.Text = frm.ProductCode
                        Me.lblStockDesc.Text = frm.ProductDescription

                        m_blnProductFound = True

                        Dim inputQuantity As Integer = clsMethods.ParseInteger(Me.txtQty.Text)
                        ' Each successful scan adds one to the size of the quantity. For example,
                        ' "-3" in Deduct mode gives 4, which CalculateAdjQuantity writes back as
                        ' -4.
                        Dim iQty = Math.Abs(inputQuantity) + 1
                        CalculateAdjQuantity(iQty)

                    End If
                End Using
            ElseIf intCount = 1 Then
                Dim strStockDesc As String = dt.Rows(0)("StockDescription").ToString
                Me.lblStockCode.Text = dt.Rows(0)("StockCode").ToString
                Me.lblStockDesc.Text = strStockDesc


                m_blnProductFound = True

                Dim inputQuantity As Integer = clsMethods.ParseInteger(Me.txtQty.Text)
                Dim iQty = Math.Abs(inputQuantity) + 1
                CalculateAdjQuantity(iQty)

            Else
                ' No match: lblStockCode keeps whatever it held before, and m_blnProductFound
                ' stays False, so Finish will not save.
                Me.lblStockDesc.Text = "Unknown! This code does not exist."
            End If

        Catch ex As Exception
            MsgBox("ScannerRead() : " & ex.ToString())
        Finally
            EnableScanner()
        End Try
    End Sub

#End Region

#Region "Form Handler"
    ''' <summary>
    ''' The size comes from the argument and the sign comes from the mode. For example, 5 or -5
    ''' gives -5 in Deduct mode and 5 in Increase mode. Writing Text raises txtQty_TextChanged,
    ''' which calls this again; the value written already has the right sign, so it settles there.
    ''' In Deduct mode the caret goes after the new text, so the next digit typed lands at the end.
    ''' </summary>
    Private Sub CalculateAdjQuantity(ByVal intAdjQty As Integer)
        intAdjQty = Math.Abs(intAdjQty)
        If m_blnDeduct = True Then
            Me.txtQty.Text = intAdjQty * -1
            Me.txtQty.SelectionStart = Me.txtQty.Text.Length
        Else
            Me.txtQty.Text = intAdjQty
        End If
    End Sub

    Private Sub frmStockAdjustment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Keeps the soft input panel closed when the form opens; quantity and notes are
            ' entered through their own dialogs.
            Me.InputPanel1.Enabled = False

            Scanner_Ini()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmStockAdjustment_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Detaching on close stops the shared reader from calling into this form after it is gone.
        DisableScanner()
    End Sub

#End Region

#Region "Button Handlers"
    Private Sub btnDeduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeduct.Click
        Me.btnDeduct.BackColor = SystemColors.Highlight
        Me.btnIncrease.BackColor = Color.Transparent
        m_blnDeduct = True
        ' Switching mode re-signs the current quantity, so 7 in Increase mode becomes -7 after
        ' pressing Deduct.
        Dim inputQuantity As Integer = clsMethods.ParseInteger(Me.txtQty.Text)
        CalculateAdjQuantity(inputQuantity)
    End Sub

    Private Sub btnIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncrease.Click
        Me.btnDeduct.BackColor = Color.Transparent
        Me.btnIncrease.BackColor = SystemColors.Highlight
        m_blnDeduct = False
        Dim inputQuantity As Integer = clsMethods.ParseInteger(Me.txtQty.Text)
        CalculateAdjQuantity(inputQuantity)
    End Sub

    Private Sub btnLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookup.Click
        ' Unlike a scan, a lookup does not change the quantity.
        m_blnProductFound = False

        DisableScanner()
        Using frm As New frmProductSearch(True)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.lblStockCode.Text = frm.ProductCode
                Me.lblStockDesc.Text = frm.ProductDescription

                m_blnProductFound = True
            End If
        End Using
        EnableScanner()

    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        ' The checks run in order, product first, then quantity; the confirmation is only shown
        ' once all of them pass.
        If m_blnProductFound = False Then
            MessageBox.Show("Please scan or select a product first!", "Error")
            Exit Sub
        End If

        Dim strQty As String = Me.txtQty.Text.Trim()
        If strQty.Length = 0 Then
            MessageBox.Show("Please enter quantity!", "Error")
            Exit Sub
        End If

        Dim inputQuantity As Integer = clsMethods.ParseInteger(strQty)
        ' Zero is rejected because the sign of inputQuantity is what tells a deduction from an
        ' increase.
        If inputQuantity = 0 Then
            MessageBox.Show("Invalid quantity! It cannot be 0.", "Error")
            Exit Sub
        End If

        Dim res = MessageBox.Show("Are you sure you want to finish this Stock Adjustment?", _
                                  "Confirmation", MessageBoxButtons.YesNo, _
                                  MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If res = Windows.Forms.DialogResult.Yes Then

            ' The quantity is stored with its sign as shown in txtQty, so a deduction is saved as
            ' a negative number; the time is taken in UTC.
            clsDBStockAdjustments.Insert(g_strWarehouseID, Me.lblStockCode.Text.Trim(), _
                                         inputQuantity, "", _
                                         Me.txtNotes.Text.Trim(), DateTime.UtcNow, False)

            ' Setting DialogResult closes the modal form and reports OK to the caller; answering
            ' No leaves the form open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnInputQuantity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputQuantity.Click
        With Me.txtQty
            Using frm As New frmInputValue("Please enter Quantity:", .Text, True, frmInputValue.NumericType.Integer)
                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Writing Text raises txtQty_TextChanged, which applies the current mode's
                    ' sign to the entered value.
                    .Text = frm.InputValue
                End If
            End Using
        End With
    End Sub

    Private Sub btnInputNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputNotes.Click
        With Me.txtNotes
            Using frm As New frmInputValueMulLines("Please enter Notes:", .Text)
                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    .Text = frm.InputValue
                End If
            End Using
        End With
    End Sub

    Private Sub txtQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQty.TextChanged
        Dim strInput As String = Me.txtQty.Text.Trim()
        Try
            If strInput.Length > 0 Then
                ' Every change re-signs the text, so typing 5 in Deduct mode shows -5. CInt throws
                ' on text that is not a whole number, and the message box reports it.
                CalculateAdjQuantity(CInt(strInput))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub


    Private Sub frmStockAdjustment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Up Then

        End If
        If e.KeyCode = Keys.Down Then

        End If
        If e.KeyCode = Keys.Left Then

        End If
        If e.KeyCode = Keys.Right Then

        End If
        ' Enter anywhere on the form runs the same checks and confirmation as the Finish button.
        If e.KeyCode = Keys.Enter Then
            btnFinish_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        ' Only digits and Backspace reach the box; every other character is swallowed, so a minus
        ' sign cannot be typed and the sign comes only from the mode buttons.
        If Asc(e.KeyChar) = Keys.Enter Then
            btnFinish_Click(Nothing, Nothing)
        ElseIf Asc(e.KeyChar) = Keys.Back Then 'allow back when keypress
        ElseIf Not IsNumeric(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

#End Region

End Class
End Namespace
