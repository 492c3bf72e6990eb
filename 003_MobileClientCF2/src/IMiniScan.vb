Option Compare Text

''' <summary>
''' The scanner that CountSessionClass drives: MiniScanIntermec, MiniScanHoneywell or, with no
''' scanner, MiniScanEmulator. NewBarcode carries the data and its symbology.
''' </summary>
Public Interface IMiniScan
    Event NewBarcode(ByVal ScanData As String, ByVal Symbology As String)
    ReadOnly Property DeviceType() As Integer
    Sub InitScanner()
    Sub ScannerEnable()
    Sub ScannerDisable()
    Sub CancelRead()
    Sub DisposeScanner()
End Interface

''' <summary>
''' MiniScan and Intermec are the same device (1): the one scanner that is turned off while a
''' dialog is open.
''' </summary>
Public Enum MiniScanDevices
    Emulator = 0
    MiniScan = 1
    Intermec = 1
End Enum

''' <summary>
''' One line of a device's symbology code file (code, description), read for deviceName.
''' </summary>
Public Class SymbologyCode
    Public Code As String
    Public Description As String

    Public Sub New(ByVal deviceName As String, ByVal code As String, ByVal description As String)
        Me.Code = code
        Me.Description = description
    End Sub
End Class
