''' <summary>
''' Scans reach the count through the scanner CountSessionClass.Init picks; scans are fed as on this
''' machine, a line appended to scans.txt in the working folder (the scanner stand-ins' trigger).
''' </summary>
Public Class ScanTests
    ''' <summary>A count holding the given items (none scanned yet) and its session, made as MainClass makes them.</summary>
    Private Shared Function NewSession(ByVal ParamArray items() As String) As CountSessionClass
        Dim data As New db
        data.Init(Version)
        data.CreateCount(1, "A1", False)
        For Each item As String In items
            ' Each item starts at count 0, so Counted turns True only after a scan.
            data.AddNewDetail(item, "Item " & item, 0)
        Next
        Return New CountSessionClass(data)
    End Function

    Private Shared Function Counted(ByVal session As CountSessionClass, ByVal item As String) As Boolean
        Dim row As DataRow = session.DBData.dtDetails.Rows.Find(item)
        ' A missing row gives False. A count of exactly 1 is required, so a double-counted scan
        ' also fails.
        Return row IsNot Nothing AndAlso CDbl(row("Count")) = 1 AndAlso row("Status").ToString() = StatusScanned
    End Function

    ''' <summary>
    ''' Force Yes picks Intermec; a named file that exists picks Intermec, and one that does not
    ''' exist picks Honeywell. With no file name, the CK3 question is answered Yes and picks
    ''' Intermec.
    ''' </summary>
    <Theory>
    <InlineData("Yes", "IntermecScanner.dll", False, "", "MiniScanIntermec")>
    <InlineData("No", "IntermecScanner.dll", True, "", "MiniScanIntermec")>
    <InlineData("No", "IntermecScanner.dll", False, "", "MiniScanHoneywell")>
    <InlineData("No", "", False, "Yes", "MiniScanIntermec")>
    Public Sub ScanThroughTheChosenScannerCountsTheItem(ByVal force As String, ByVal intermecFile As String, ByVal filePresent As Boolean, ByVal answer As String, ByVal scanner As String)
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   options.WriteVar("ForceIntermecDevice", force)
                   options.WriteVar("IntermecFile", intermecFile)
                   ' The file is created under the exact name that was written into IntermecFile.
                   If filePresent Then File.WriteAllText(intermecFile, "")
                   Ui.Click("Cannot read intermec file name.", "OK")
                   Ui.Click("Is this an Intermec CK3?", answer)
                   Dim session As CountSessionClass = NewSession("12345")
                   ' Checked before any scan, straight after construction.
                   Assert.Equal(scanner, session.ScanManager.GetType().Name)
                   ' Appending a line here is the scan; the next check waits until the row is
                   ' counted.
                   File.AppendAllText("scans.txt", "12345" & Environment.NewLine)
                   Ui.WaitFor(Function() Counted(session, "12345"))
                   session.Close()
                   Assert.DoesNotContain(Ui.Dialogs, Function(d) d.StartsWith("unanswered"))
               End Sub)
    End Sub

    ''' <summary>
    ''' "]C1" is dropped. A 13-digit code with a leading zero loses it (13 to 12 digits), but one
    ''' starting with 1 is kept whole.
    ''' </summary>
    <Theory>
    <InlineData("]C112345", "12345")>
    <InlineData("0012345678905", "012345678905")>
    <InlineData("1012345678905", "1012345678905")>
    Public Sub PrefixIsDroppedAndA13DigitLeadingZeroCut(ByVal scanned As String, ByVal item As String)
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   Dim session As CountSessionClass = NewSession(item)
                   session.NewBarCodeHandler(scanned, "")
                   Assert.True(Counted(session, item))
                   session.Close()
               End Sub)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub UnknownItemInAutoModeIsAddedOrDiscardedAsAddWhenInAutoSays(ByVal addWhenInAuto As Boolean)
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   ' A count with no items, so "99999" is always unknown.
                   Dim session As CountSessionClass = NewSession()
                   session.AutoMode = True
                   session.AddWhenInAuto = addWhenInAuto
                   session.NewBarCodeHandler("99999", "")
                   Assert.Equal(addWhenInAuto, Counted(session, "99999"))
                   ' When discarded, the session records the barcode in LastScanResult.
                   If Not addWhenInAuto Then Assert.Equal("Discarded BC 99999", session.LastScanResult)
                   session.Close()
                   ' Either way no dialog may appear at all, answered or not.
                   Assert.Empty(Ui.Dialogs)
               End Sub)
    End Sub
End Class
