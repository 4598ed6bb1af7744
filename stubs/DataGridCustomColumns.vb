' Stand-in for the DataGridCustomColumns library (outside code that can't be had): a text column
' that raises SetCellFormat for each cell it paints and paints the cell's text with the brush the
' handler chose.
Namespace DataGridCustomColumns

    Public Class DataGridFormatCellEventArgs
        Inherits EventArgs

        Public ForeBrush As Brush

        Public Sub New(ByVal brFore As Brush)
            ForeBrush = brFore
        End Sub
    End Class

    Public Delegate Sub FormatCellEventHandler(ByVal sender As Object, ByVal e As DataGridFormatCellEventArgs)

    Public Class FormattableTextBoxColumn
        Inherits DataGridTextBoxColumn

        Public Event SetCellFormat As FormatCellEventHandler

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, _
                                      ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, _
                                      ByVal alignToRight As Boolean)
            Dim e As New DataGridFormatCellEventArgs(foreBrush)
            RaiseEvent SetCellFormat(Me, e)
            MyBase.Paint(g, bounds, source, rowNum, backBrush, e.ForeBrush, alignToRight)
        End Sub
    End Class

End Namespace
