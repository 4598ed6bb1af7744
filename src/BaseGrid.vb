Imports System.Data.SqlServerCe

Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Adds no members, so derived grids get plain DataGrid behaviour.
''' </summary>
Public Class BaseGrid : Inherits DataGrid

End Class
End Namespace
