Imports System.Windows.Forms
Imports Valtatia.NexusMobilityAddon

''' <summary>
''' Standard input for the barcode reader, as the program's start makes it: each line added is
''' read as one scan. Dispose puts the reader and standard input back.
''' </summary>
Friend Class ScanFeed
    Inherits IO.TextReader

    Public ReadOnly Lines As New Concurrent.BlockingCollection(Of String)
    Private ReadOnly m_stdIn As IO.TextReader = Console.In

    Public Sub New()
        Console.SetIn(Me)
        clsIntermec.EnableScanner()
    End Sub

    Public Overrides Function ReadLine() As String
        Return Lines.Take()
    End Function

    ''' <summary>
    ''' Scans strLine and runs the screens' messages until blnDone is True or 10 seconds pass.
    ''' </summary>
    Public Sub Scan(ByVal strLine As String, ByVal blnDone As Func(Of Boolean))
        Lines.Add(strLine)
        WaitFor(blnDone)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        clsIntermec.DisposeScanner()
        Console.SetIn(m_stdIn)
        MyBase.Dispose(disposing)
    End Sub
End Class

Friend Module Screens

    Function ClickAndClose(ByVal btn As Button, Optional ByVal whenOpen As Action = Nothing) As Form
        Return RunAndClose(btn.FindForm(), AddressOf btn.PerformClick, whenOpen)
    End Function

    ''' <summary>
    ''' Runs actRun on frmOwner and closes each modal screen that opens meanwhile, the newest first,
    ''' calling whenOpen once the first is open; returns that first screen (a message box's type is
    ''' MessageBoxForm), or Nothing when none opened.
    ''' </summary>
    Function RunAndClose(ByVal frmOwner As Form, ByVal actRun As Action, Optional ByVal whenOpen As Action = Nothing) As Form
        Dim frmOpened As Form = Nothing
        Dim tmrClose As New Timer With {.Interval = 300}
        AddHandler tmrClose.Tick, Sub()
                                      Dim frmTop As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f IsNot frmOwner AndAlso f.Modal)
                                      If frmTop Is Nothing Then Return
                                      If frmOpened Is Nothing Then
                                          frmOpened = frmTop
                                          If whenOpen IsNot Nothing Then whenOpen()
                                      End If
                                      frmTop.Close()
                                  End Sub
        tmrClose.Start()
        actRun()
        tmrClose.Dispose()
        Return frmOpened
    End Function

    ''' <summary>
    ''' Runs the screens' messages until blnDone is True or 10 seconds pass.
    ''' </summary>
    Sub WaitFor(ByVal blnDone As Func(Of Boolean))
        Dim dtUntil As DateTime = DateTime.Now.AddSeconds(10)
        While Not blnDone() AndAlso DateTime.Now < dtUntil
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

End Module
