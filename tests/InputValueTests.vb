Imports System.Windows.Forms
Imports Valtatia.NexusMobilityAddon

''' <summary>
''' The quantity dialog's checks, which the picking, receiving and adjustment screens rely on.
''' </summary>
Public Class InputValueTests

    ''' <summary>
    ''' The text is typed and OK is clicked while the dialog is shown modelessly, so the result is
    ''' whatever DialogResult the OK handler leaves; None means the input was refused.
    ''' </summary>
    Private Shared Function PressOk(ByVal numType As frmInputValue.NumericType, ByVal strText As String) As DialogResult
        Using frm As New frmInputValue("Please enter Quantity:", "", True, numType)
            frm.Show()
            frm.txtInputValue.Text = strText
            frm.btnOk.PerformClick()
            Return frm.DialogResult
        End Using
    End Function

    <Fact>
    Public Sub AnyNumberIsTakenButTextEmptyAndZeroAreRefused()
        Assert.Equal(DialogResult.OK, PressOk(frmInputValue.NumericType.All, "2.5"))
        Assert.Equal(DialogResult.None, PressOk(frmInputValue.NumericType.All, "two"))
        Assert.Equal(DialogResult.None, PressOk(frmInputValue.NumericType.All, ""))
        ' A decimal that is well formed but equals zero is still refused.
        Assert.Equal(DialogResult.None, PressOk(frmInputValue.NumericType.Decimal, "0.00"))
        Assert.Equal(DialogResult.OK, PressOk(frmInputValue.NumericType.None, "WH-170"))
    End Sub

End Class
