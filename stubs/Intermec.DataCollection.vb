' Stand-in for the Intermec.DataCollection library of the handheld's barcode reader (a device that
' can't be had here). Only the members the program calls. After ThreadedRead(True), each line typed
' on the program's standard input is one scan. A background thread reads the lines and hands each
' one to the thread that created the reader (through a hidden control made in the constructor),
' where BarcodeRead is raised if ScannerEnable is True at that moment.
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
        Private ReadOnly m_ctlOwnerThread As New Control

        Public Sub New(ByVal strDeviceName As String)
            ' Reading Handle makes the hidden control's window on this thread.
            Dim hWnd As IntPtr = m_ctlOwnerThread.Handle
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
                If strLine.Length > 0 Then
                    m_ctlOwnerThread.BeginInvoke(New Action(Of String)(AddressOf RaiseScan), strLine)
                End If
                strLine = Console.In.ReadLine()
            End While
        End Sub

        Private Sub RaiseScan(ByVal strLine As String)
            If ScannerEnable AndAlso Not m_blnDisposed Then
                RaiseEvent BarcodeRead(Me, New BarcodeReadEventArgs(strLine))
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_blnDisposed = True
            ScannerEnable = False
        End Sub
    End Class

End Namespace
