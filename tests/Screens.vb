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
        Dim dtUntil As DateTime = DateTime.Now.AddSeconds(10)
        While Not blnDone() AndAlso DateTime.Now < dtUntil
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        clsIntermec.DisposeScanner()
        Console.SetIn(m_stdIn)
        MyBase.Dispose(disposing)
    End Sub
End Class

Friend Module Screens

    ''' <summary>
    ''' Clicks btn and closes the modal screen it opens once that is open, after calling whenOpen;
    ''' returns that screen (a message box's type is MessageBoxForm), or Nothing when none opened.
    ''' </summary>
    Function ClickAndClose(ByVal btn As Button, Optional ByVal whenOpen As Action = Nothing) As Form
        Dim frmOwner As Form = btn.FindForm()
        Dim frmOpened As Form = Nothing
        Dim tmrClose As New Timer With {.Interval = 300}
        AddHandler tmrClose.Tick, Sub()
                                      For Each frmOpen As Form In Application.OpenForms
                                          If frmOpen IsNot frmOwner AndAlso frmOpen.Modal Then
                                              tmrClose.Stop()
                                              frmOpened = frmOpen
                                              If whenOpen IsNot Nothing Then whenOpen()
                                              frmOpen.Close()
                                              Exit For
                                          End If
                                      Next
                                  End Sub
        tmrClose.Start()
        btn.PerformClick()
        tmrClose.Dispose()
        Return frmOpened
    End Function

End Module
