Imports System.Data.SqlServerCe

Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' A DataGrid that can bring a row into view.
''' </summary>
Public Class BaseGrid : Inherits DataGrid

    Public Sub ScrollToRow(ByVal intRow As Integer)
        ' Making the row current scrolls the grid until the row is shown.
        Me.CurrentRowIndex = intRow
    End Sub

End Class
End Namespace
