Imports System.IO
Imports System.Threading
Imports NortaRia

''' <summary>
''' Audio: the tone lists through Tone (one line per tone on standard error), a list that stops at
''' a non-numeric entry, the Intermec switch, and PlaySound. ScanMan: scans written to the scan file
''' (SCAN_FILE, or scans.txt here) come out of NewBarcode; SimulateScan passes a code untouched.
''' </summary>
Module Program
    Private received As Integer

    Sub Main()
        Dim sound As New Audio(6, "800,1200", "400,x,300")
        sound.Intermec = True
        Show("Good tones 800,1200:")
        sound.BeepGood()
        Show("Bad tones 400,x,300 (stops at x):")
        sound.BeepBad()
        sound.Intermec = False
        Show("Intermec False, good tones again (nothing plays):")
        sound.BeepGood()
        Show("PlaySound beep.wav:")
        sound.PlaySound(Path.GetFullPath("beep.wav"))

        Dim scanner As New ScanMan()
        AddHandler scanner.NewBarcode, Sub(barcode)
                                           Show("NewBarcode " & barcode & "  (LastBarcode " & scanner.LastBarcode & ", symbology " & scanner.LastSymbologyID & ")")
                                           Interlocked.Increment(received)
                                       End Sub
        AddHandler scanner.BarcodeError, Sub(msg) Show("BarcodeError " & msg)
        scanner.InitScanner()
        Dim scanFile As String = Environment.GetEnvironmentVariable("SCAN_FILE")
        If String.IsNullOrEmpty(scanFile) Then scanFile = "scans.txt"
        Dim scans() As String = {"0012345678905", "4006381333931", "036000291452"}
        For Each code As String In scans
            Show("Scanning " & code & " into " & scanFile)
            File.AppendAllText(scanFile, code & Environment.NewLine)
            Dim expected As Integer = received + 1
            Dim until As DateTime = DateTime.Now.AddSeconds(5)
            Do While received < expected AndAlso DateTime.Now < until
                Thread.Sleep(20)
            Loop
        Next
        Show("SimulateScan 0012345678905:")
        scanner.SimulateScan("0012345678905")
        scanner.DisposeBCR()
    End Sub

    Private Sub Show(ByVal text As String)
        Console.Error.Flush()
        Console.WriteLine(text)
        Console.Out.Flush()
    End Sub
End Module
