Option Compare Text
Imports System.Collections.Generic
Imports Intermec.DataCollection

Public Class MiniScanIntermec
    Implements IMiniScan

    ''' <summary>
    ''' Declared WithEvents, but handleScan is attached with AddHandler in InitScanner.
    ''' </summary>
    Private WithEvents bcr As BarcodeReader

    Event NewBarcode(ByVal ScanData As String, ByVal Symbology As String) Implements IMiniScan.NewBarcode


    Private symbologycodes As List(Of SymbologyCode)


    Sub New()
        ' The loaded list is kept, but handleScan does not use it, so symbology names are never
        ' translated in this class.
        symbologycodes = GetSymbologyCodes("Intermec", "IntermecSymbologyCodes.csv")

        InitScanner()

    End Sub

    Public Sub InitScanner() Implements IMiniScan.InitScanner
        ' Each call opens a new reader on "AllScanners" and attaches handleScan to it, so calling
        ' this more than once replaces bcr.
        bcr = New BarcodeReader("AllScanners")
        AddHandler bcr.BarcodeRead, AddressOf handleScan
        bcr.ThreadedRead(True)

        ScannerEnableSymbology()


    End Sub

    ''' <summary>
    ''' The preamble and postamble are set to empty strings, so strDataBuffer carries only what the
    ''' reader decodes. UPC-E codes are sent as UPC-A.
    ''' </summary>
    Private Sub ScannerEnableSymbology()

        bcr.symbologyOptions.Postamble = ""
        bcr.symbologyOptions.Preamble = ""
        bcr.symbology.EanUPC.EnableUPCA = True
        bcr.symbology.EanUPC.EnableUPCE = True
        bcr.symbology.EanUPC.UPCEXmitAsUPCA = True

    End Sub
    ''' <summary>
    ''' Works like the Honeywell version. Blank lines are skipped, field one is the code and field
    ''' two the description, a line without a comma throws, and a missing file gives an empty list.
    ''' </summary>
    Public Function GetSymbologyCodes(ByVal deviceName As String, ByVal filename As String) As List(Of SymbologyCode)
        symbologycodes = New List(Of SymbologyCode)
        If System.IO.File.Exists(filename) Then
            Using sr As IO.StreamReader = New IO.StreamReader(filename)
                Dim line As String = sr.ReadLine

                Do While line IsNot Nothing
                    If line.Length > 0 Then
                        Dim splits() As String = line.Split(New Char() {","c})
                        symbologycodes.Add(New SymbologyCode(deviceName, splits(0), splits(1)))
                    End If
                    line = sr.ReadLine
                Loop
            End Using
        End If
        Return symbologycodes
    End Function
    Private Sub handleScan(ByVal sender As Object, ByVal e As Intermec.DataCollection.BarcodeReadEventArgs)
        ' The symbology is passed as the library value's ToString text, not looked up in
        ' symbologycodes.
        RaiseEvent NewBarcode(e.strDataBuffer, e.Symbology.ToString)
    End Sub

    Public ReadOnly Property DeviceType() As Integer Implements IMiniScan.DeviceType
        Get
            Return MiniScanDevices.Intermec
        End Get
    End Property
    Public Sub CancelRead() Implements IMiniScan.CancelRead
        If bcr IsNot Nothing Then
            bcr.CancelRead(True)
        End If
    End Sub

    Public Sub DisposeScanner() Implements IMiniScan.DisposeScanner
        If bcr IsNot Nothing Then
            bcr.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' When bcr is Nothing this does nothing, and ScannerEnable below does the same, unlike the
    ''' Honeywell class, which throws.
    ''' </summary>
    Public Sub ScannerDisable() Implements IMiniScan.ScannerDisable
        If bcr IsNot Nothing Then
            bcr.ScannerEnable = False
        End If
    End Sub

    Public Sub ScannerEnable() Implements IMiniScan.ScannerEnable
        If bcr IsNot Nothing Then
            bcr.ScannerEnable = True
        End If
    End Sub


End Class
