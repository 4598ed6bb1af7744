' Stand-in for the DataGridCustomColumns library (outside code that can't be had): a text column
' that raises SetCellFormat for each cell it paints and paints the cell's text with the brushes
' the handler chose.
Namespace DataGridCustomColumns

    Public Class DataGridFormatCellEventArgs
        Inherits EventArgs

        Public ReadOnly Row As Integer
        Public BackBrush As Brush
        Public ForeBrush As Brush

        Public Sub New(ByVal intRow As Integer, ByVal brBack As Brush, ByVal brFore As Brush)
            Row = intRow
            BackBrush = brBack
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
            Dim e As New DataGridFormatCellEventArgs(rowNum, backBrush, foreBrush)
            RaiseEvent SetCellFormat(Me, e)
            MyBase.Paint(g, bounds, source, rowNum, e.BackBrush, e.ForeBrush, alignToRight)
        End Sub
    End Class

End Namespace
