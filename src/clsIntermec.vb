' Starts and stops an Intermec barcode reader only when the shared device model is exactly
' "Intermec"; for any other model both public methods do nothing. Setup stores the reader in
' shared state that disposal later releases.
Imports Intermec.DataCollection

Namespace Valtatia.NexusMobilityAddon
Public Class clsIntermec
    Private Shared Sub Scanner_Ini()
        g_ScannerIntermec = New BarcodeReader("AllScanners")
        g_ScannerIntermec.ThreadedRead(True)
        g_ScannerIntermec.symbology.Code39.Enable = True
        g_ScannerIntermec.symbology.Code128.Enable = True
        g_ScannerIntermec.symbology.Interleaved2Of5.Enable = True
        g_ScannerIntermec.symbology.Code39.Enable = True
    End Sub

    Public Shared Sub EnableScanner()
        Select Case g_strDeviceModel
            Case Is = "Intermec"
                Scanner_Ini()
        End Select
    End Sub


    Public Shared Sub DisposeScanner()
        Select Case g_strDeviceModel
            Case Is = "Intermec"
                ' Errors here, such as disposing before any reader was created, are swallowed.
                Try
                    g_ScannerIntermec.Dispose()
                Catch ex As Exception
                End Try
        End Select
    End Sub

End Class
End Namespace
