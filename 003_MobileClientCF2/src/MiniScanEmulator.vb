' Implements IMiniScan with no behaviour: every method is empty and NewBarcode is declared but
' never raised. Only DeviceType returns a value, Emulator, so device-type checks that test other
' types skip their scanner calls.
Option Compare Text

Public Class MiniScanEmulator
    Implements IMiniScan

    Private Sub HandleScan()

    End Sub

    ReadOnly Property DeviceType() As Integer Implements IMiniScan.DeviceType
        Get
            Return MiniScanDevices.Emulator
        End Get
    End Property

    Public Sub CancelRead() Implements IMiniScan.CancelRead

    End Sub

    Public Sub DisposeScanner() Implements IMiniScan.DisposeScanner

    End Sub

    Public Sub InitScanner() Implements IMiniScan.InitScanner
    End Sub

    Event NewBarcode(ByVal ScanData As String, ByVal Symbology As String) Implements IMiniScan.NewBarcode
    Sub ScannerDisable() Implements IMiniScan.ScannerDisable
    End Sub

    Public Sub ScannerEnable() Implements IMiniScan.ScannerEnable

    End Sub


    Private Sub ConfigScanner()

    End Sub

    Public Sub ScannerEnableSymbology()

    End Sub
End Class
