Imports System.Threading

Public Class ScanManTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own scan file and scanner, which Dispose removes.
    ''' </summary>
    Private ReadOnly scanFile As String = Path.GetTempFileName()
    Private ReadOnly scanner As New ScanMan()

    Public Sub New()
        ' SCAN_FILE is set before any test calls InitScanner, so the scanner reads this file.
        Environment.SetEnvironmentVariable("SCAN_FILE", scanFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        scanner.DisposeBCR()
        ' The variable is cleared so that later tests do not inherit this file.
        Environment.SetEnvironmentVariable("SCAN_FILE", Nothing)
        File.Delete(scanFile)
    End Sub

    ''' <summary>
    ''' WaitFor polls every 10 ms because the scan arrives through an event, and it gives up with a
    ''' TimeoutException after 10 seconds.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
        Do Until done()
            If DateTime.Now > until Then Throw New TimeoutException("no scan came")
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' "0012345678905" has 13 digits with a leading zero and comes out as "012345678905".
    ''' "4006381333931" has no leading zero and comes out unchanged. LastBarcode still holds the
    ''' code as it was scanned.
    ''' </summary>
    <Theory>
    <InlineData("0012345678905", "012345678905")>
    <InlineData("4006381333931", "4006381333931")>
    Public Sub ScanComesOutOfNewBarcodeWithA13DigitLeadingZeroDropped(ByVal scanned As String, ByVal expected As String)
        Dim barcode As String = Nothing
        ' The handler is attached before InitScanner and before the line is written to the file.
        AddHandler scanner.NewBarcode, Sub(b) barcode = b
        scanner.InitScanner()
        File.AppendAllText(scanFile, scanned & Environment.NewLine)
        WaitFor(Function() barcode IsNot Nothing)
        Assert.Equal(expected, barcode)
        Assert.Equal(scanned, scanner.LastBarcode)
        Assert.Equal("EAN13", scanner.LastSymbologyID)
    End Sub

    <Fact>
    Public Sub HandlerExceptionIsReportedThroughBarcodeError()
        Dim errorMsg As String = Nothing
        AddHandler scanner.NewBarcode, Sub(b)
                                           Throw New InvalidOperationException("no such item")
                                       End Sub
        AddHandler scanner.BarcodeError, Sub(m) errorMsg = m
        scanner.InitScanner()
        File.AppendAllText(scanFile, "036000291452" & Environment.NewLine)
        WaitFor(Function() errorMsg IsNot Nothing)
        ' The message from the exception thrown in the handler comes back after the prefix
        ' "Barcode read err:".
        Assert.Equal("Barcode read err:no such item", errorMsg)
    End Sub
End Class
