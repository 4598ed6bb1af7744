' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the handheld's soft keyboard (part of the
' device). A plain component: Enabled only records whether the keyboard would be shown.
Imports System.ComponentModel

Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits Component

        Public Property Enabled As Boolean

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class

End Namespace
