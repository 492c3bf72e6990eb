Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices

Imports HandHeldProducts.Embedded.Decoding

Public Class MiniScanHoneywell
    Implements IMiniScan

    ''' <summary>
    ''' Created only in ScannerEnableSymbology, so it stays Nothing until InitScanner has run. Every
    ''' later call to InitScanner puts a new DecodeAssembly here.
    ''' </summary>
    Private bcr As HandHeldProducts.Embedded.Decoding.DecodeAssembly
    ''' <summary>
    ''' Code/description pairs read from the CSV by GetSymbologyCodes and searched by
    ''' DecodeSymbology.
    ''' </summary>
    Private symbologyCodes As List(Of SymbologyCode)

    ''' <summary>
    ''' When True, HandleScan reports the description found for the decoder's code id instead of the
    ''' raw id. It defaults to False.
    ''' </summary>
    Public TranslateSymbologyCode As Boolean

    Event NewBarcode(ByVal ScanData As String, ByVal Symbology As String) Implements IMiniScan.NewBarcode

    <DllImport("CoreDll.dll", EntryPoint:="FindWindow")> _
    Private Shared Function FindWindow(ByVal WindowsClassName As String, ByVal WindowName As String) As Integer
    End Function

    Public Sub New()
        ' The order matters here. The wedge program is asked to quit before the decoder is opened,
        ' and the handler below can only be attached after InitScanner has created bcr. A
        ' DecodeAssembly made by a later InitScanner call does not get the handler from this
        ' constructor.
        KillScanwedge()
        ' The file name is relative. If the file is missing, the list is empty and DecodeSymbology
        ' then returns every code id unchanged.
        symbologyCodes = GetSymbologyCodes("Honeywell", "HoneywellSymbologyCodes.csv")
        InitScanner()

        AddHandler bcr.DecodeEvent, AddressOf HandleScan
    End Sub


    ''' <summary>
    ''' Runs for each result that bcr reports. Only SRESULT_OK raises NewBarcode. The decoded
    ''' message goes in the ScanData position and the code id, or its description, goes in the
    ''' Symbology position.
    ''' </summary>
    Private Sub HandleScan(ByVal sender As System.Object, ByVal e As DecodeAssembly.DecodeEventArgs)
        ' Check if there was an error decoding
        Dim scanData As String
        Select Case e.ResultCode

            Case DecodeAssembly.ResultCodes.SRESULT_OK

                scanData = e.CodeId
                If TranslateSymbologyCode Then
                    ' For example, with TranslateSymbologyCode True and a CSV line "X,Label", the
                    ' id "X" is raised as "Label". An id that is not in the list is raised
                    ' unchanged.
                    scanData = DecodeSymbology(scanData)
                End If
                RaiseEvent NewBarcode(e.Message, scanData)

            Case Else

                ' Whichever branch runs for a failed decode, the sub ends without raising
                ' NewBarcode or reporting an error.
                If IsDBNull(e.DecodeException) Then
                    Select Case e.DecodeException.ResultCode
                        Case DecodeAssembly.ResultCodes.SRESULT_USER_CANCEL
                            'Do nothing on user cancel
                            Exit Sub
                        Case DecodeAssembly.ResultCodes.SRESULT_TIMEOUT
                            ' this is called when cursor times out, no need to fuss over it.
                            Exit Sub
                        Case Else
                    End Select
                End If


        End Select

    End Sub
    Public ReadOnly Property DeviceType() As Integer Implements IMiniScan.DeviceType
        Get
            ' A fixed literal, unlike the Intermec class, which returns a MiniScanDevices member.
            Return 2
        End Get
    End Property


    Public Sub CancelRead() Implements IMiniScan.CancelRead
        ' There is no Nothing check here, so this needs InitScanner to have succeeded.
        bcr.CancelScanBarcode()
    End Sub

    Public Sub DisposeScanner() Implements IMiniScan.DisposeScanner
        bcr.Dispose()
    End Sub

    Public Sub InitScanner() Implements IMiniScan.InitScanner
        ' ConfigScanner writes the stored per-symbology settings before ScannerEnableSymbology
        ' creates bcr. Both rethrow failures with a prefixed message, so a failure here also makes
        ' the constructor throw.
        ConfigScanner()
        ScannerEnableSymbology()

    End Sub


    ''' <summary>
    ''' Disabling only cancels a pending read. It does nothing when bcr was never created.
    ''' </summary>
    Public Sub ScannerDisable() Implements IMiniScan.ScannerDisable
        If bcr IsNot Nothing Then
            bcr.CancelScanBarcode()
        End If
    End Sub

    ''' <summary>
    ''' Decoded data is never returned from here. It arrives only through the DecodeEvent handler,
    ''' HandleScan. This method throws instead of silently doing nothing when bcr is missing.
    ''' </summary>
    Public Sub ScannerEnable() Implements IMiniScan.ScannerEnable
        If bcr IsNot Nothing Then
            bcr.ScanBarcode()
        Else
            Throw New Exception("Bcr is nothing.")
        End If
    End Sub


    ''' <summary>
    ''' Errors are shown in a message box and swallowed, so construction carries on even if the
    ''' wedge cannot be stopped.
    ''' </summary>
    Private Sub KillScanwedge()
        Try
            'Lets make sure ScanWedge is killed by killing the window
            If FindWindow("ScanWedge", "ScanWedge") Then
                Dim path = "\Program Files\Power Tools\ScanWedge.exe"
                If File.Exists(path) Then
                    System.Diagnostics.Process.Start(path, "/quit")
                    ' Waits 500 ms after asking the program to quit, before the decoder is opened.
                    Threading.Thread.Sleep(500)
                End If
            End If
        Catch ex As Exception
            ' The inner exception's message is preferred when there is one.
            If ex.InnerException IsNot Nothing Then
                MsgBox("Kill Scanwedge error:" & ex.InnerException.Message)
            Else
                MsgBox("Kill Scanwedge error:" & ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each symbology follows the same steps: read the active setup, OR in the flags, and write it
    ''' back. Each block wraps its error with the symbology's name, so the first failure stops the
    ''' remaining blocks.
    ''' </summary>
    Private Sub ConfigScanner()
        Try
            ' 0x0013 is the symbology for UPC-A
            Dim cfgUpcA As New SymbologyConfigurator(SymbologyConfigurator.Symbologies.SYMBOLOGY_UPCA)

            cfgUpcA.ReadConfig(DecodeAssembly.SetupTypes.SETUP_ACTIVE)
            ' OR only adds bits. Any flag that was already set in the active setup stays set.
            cfgUpcA.Flags = (cfgUpcA.Flags Or SymbologyConfigurator.SymbologyFlags.FLGS_PREAMBLE_SYS)
            cfgUpcA.Flags = (cfgUpcA.Flags Or SymbologyConfigurator.SymbologyFlags.CODE_ID_ENABLED)
            cfgUpcA.Flags = (cfgUpcA.Flags Or SymbologyConfigurator.SymbologyFlags.ENABLED)
            cfgUpcA.WriteConfig()
        Catch ex As Exception
            Throw New Exception("Config UPC A Error:" & ex.Message)
        End Try
        ' 0x0014 is the symbology for UPC-E0
        Try
            Dim cfgUpcE0 As New SymbologyConfigurator(SymbologyConfigurator.Symbologies.SYMBOLOGY_UPCE0)

            cfgUpcE0.ReadConfig(DecodeAssembly.SetupTypes.SETUP_ACTIVE)
            cfgUpcE0.Flags = (cfgUpcE0.Flags Or SymbologyConfigurator.SymbologyFlags.FLGS_EXPANDED_UPCE)
            cfgUpcE0.Flags = (cfgUpcE0.Flags Or SymbologyConfigurator.SymbologyFlags.ENABLED)
            cfgUpcE0.Flags = (cfgUpcE0.Flags Or SymbologyConfigurator.SymbologyFlags.CODE_ID_ENABLED)
            cfgUpcE0.Flags = (cfgUpcE0.Flags Or SymbologyConfigurator.SymbologyFlags.FLGS_PREAMBLE_SYS)
            cfgUpcE0.WriteConfig()
        Catch ex As Exception
            Throw New Exception("Config UPC E0 Error:" & ex.Message)
        End Try
        ' 0x0015 is the symbology for UPC-E1
        Try
            Dim cfgUpcE1 As New SymbologyConfigurator(SymbologyConfigurator.Symbologies.SYMBOLOGY_UPCE1)

            cfgUpcE1.ReadConfig(DecodeAssembly.SetupTypes.SETUP_ACTIVE)
            cfgUpcE1.Flags = (cfgUpcE1.Flags Or SymbologyConfigurator.SymbologyFlags.FLGS_EXPANDED_UPCE)
            cfgUpcE1.Flags = (cfgUpcE1.Flags Or SymbologyConfigurator.SymbologyFlags.ENABLED)
            cfgUpcE1.Flags = (cfgUpcE1.Flags Or SymbologyConfigurator.SymbologyFlags.CODE_ID_ENABLED)
            cfgUpcE1.Flags = (cfgUpcE1.Flags Or SymbologyConfigurator.SymbologyFlags.FLGS_PREAMBLE_SYS)
            cfgUpcE1.WriteConfig()
        Catch ex As Exception
            Throw New Exception("Config UPC E1 Error:" & ex.Message)
        End Try


        Try
            Dim cfgEan13 As New SymbologyConfigurator(SymbologyConfigurator.Symbologies.SYMBOLOGY_EAN13)
            cfgEan13.ReadConfig(DecodeAssembly.SetupTypes.SETUP_ACTIVE)

            ' EAN-13 gets only the code-id and enabled flags, with no preamble or expanded flag.
            cfgEan13.Flags = (cfgEan13.Flags Or SymbologyConfigurator.SymbologyFlags.CODE_ID_ENABLED)
            cfgEan13.Flags = (cfgEan13.Flags Or SymbologyConfigurator.SymbologyFlags.ENABLED)
            cfgEan13.WriteConfig()
        Catch ex As Exception
            Throw New Exception("Config EAN13 Error:" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the symbologyCodes field and returns the same list. Blank lines are skipped. Each
    ''' other line is split on commas into a code and a description, and any fields after the second
    ''' are ignored. A line with no comma makes splits(1) throw. A missing file gives an empty list.
    ''' </summary>
    Public Function GetSymbologyCodes(ByVal deviceName As String, ByVal filename As String) As List(Of SymbologyCode)
        symbologyCodes = New List(Of SymbologyCode)
        If System.IO.File.Exists(filename) Then
            Using sr As IO.StreamReader = New IO.StreamReader(filename)
                Dim line As String = sr.ReadLine

                Do While line IsNot Nothing
                    If line.Length > 0 Then
                        Dim splits() As String = line.Split(New Char() {","c})
                        symbologyCodes.Add(New SymbologyCode(deviceName, splits(0), splits(1)))
                    End If
                    line = sr.ReadLine
                Loop
            End Using
        End If
        Return symbologyCodes
    End Function

    Public Function DecodeSymbology(ByVal symbologyCodeString As String) As String
        ' A linear search where the first match wins. If a code appears twice, the earlier CSV
        ' line decides.
        For Each sb As SymbologyCode In symbologyCodes
            If sb.Code = symbologyCodeString Then
                Return sb.Description
            End If
        Next
        Return symbologyCodeString

    End Function



    Public Sub ScannerEnableSymbology()
        Try
            ' bcr is created here rather than in the constructor, so each call replaces the
            ' previous instance.
            bcr = New HandHeldProducts.Embedded.Decoding.DecodeAssembly
            ' These are the same four symbologies that ConfigScanner prepares, now enabled on this
            ' instance.
            bcr.EnableSymbology(HandHeldProducts.Embedded.Decoding.SymbologyConfigurator.Symbologies.SYMBOLOGY_UPCE0, True)
            bcr.EnableSymbology(HandHeldProducts.Embedded.Decoding.SymbologyConfigurator.Symbologies.SYMBOLOGY_UPCE1, True)
            bcr.EnableSymbology(HandHeldProducts.Embedded.Decoding.SymbologyConfigurator.Symbologies.SYMBOLOGY_UPCA, True)
            bcr.EnableSymbology(HandHeldProducts.Embedded.Decoding.SymbologyConfigurator.Symbologies.SYMBOLOGY_EAN13, True)
        Catch ex As Exception
            Throw New Exception("Enable Symbology Error:" & ex.Message)
        End Try

    End Sub
End Class
