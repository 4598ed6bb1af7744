' Stand-in for the Intermec.DataCollection library of the handheld's barcode reader (a device that
' can't be had here). Only the members the program calls. After ThreadedRead(True), each line typed
' on the program's standard input is one scan, raised as BarcodeRead from the reader's own thread
' while ScannerEnable is True.
Imports System.Threading

Namespace Intermec.DataCollection

    Public Class BarcodeReadEventArgs
        Inherits EventArgs

        Public ReadOnly strDataBuffer As String

        Public Sub New(ByVal strData As String)
            strDataBuffer = strData
        End Sub
    End Class

    Public Delegate Sub BarcodeReadEventHandler(ByVal sender As Object, ByVal bre As BarcodeReadEventArgs)

    Public Class SymbologyOption
        Public Enable As Boolean
    End Class

    Public Class Symbology
        Public ReadOnly Code39 As New SymbologyOption
        Public ReadOnly Code128 As New SymbologyOption
        Public ReadOnly Interleaved2Of5 As New SymbologyOption
    End Class

    Public Class BarcodeReader
        Implements IDisposable

        Public ReadOnly symbology As New Symbology
        Public Property ScannerEnable As Boolean
        Public Event BarcodeRead As BarcodeReadEventHandler

        Private m_thread As Thread
        Private m_blnDisposed As Boolean

        Public Sub New(ByVal strDeviceName As String)
        End Sub

        Public Sub ThreadedRead(ByVal blnStart As Boolean)
            If blnStart AndAlso m_thread Is Nothing Then
                m_thread = New Thread(AddressOf ReadLoop)
                m_thread.IsBackground = True
                m_thread.Start()
            End If
        End Sub

        Private Sub ReadLoop()
            Dim strLine As String = Console.In.ReadLine()
            While strLine IsNot Nothing AndAlso Not m_blnDisposed
                strLine = strLine.Trim()
                If strLine.Length > 0 AndAlso ScannerEnable Then
                    RaiseEvent BarcodeRead(Me, New BarcodeReadEventArgs(strLine))
                End If
                strLine = Console.In.ReadLine()
            End While
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_blnDisposed = True
            ScannerEnable = False
        End Sub
    End Class

End Namespace
