''' <summary>
''' The data class db through its callers: downloads (CommDataManager), scans (CountSessionClass),
''' the filters and sorts as ListView sets and finds them, and the save points (MainClass.InitSession).
''' </summary>
Public Class DbTests
    ''' <summary>
    ''' Field widths per table code, in record order; Rec pads each value to these. For "01" the
    ''' fields are 4, 15 and 1 wide, so with its 12-character prefix a header record is 32
    ''' characters long.
    ''' </summary>
    Private Shared ReadOnly Widths As New Dictionary(Of String, Integer()) From {
        {"01", {4, 15, 1}}, {"02", {20, 40, 8, 8, 8, 8, 7, 4, 60}}, {"03", {20, 20}}}

    ''' <summary>A host record: table, record number, type 01, then each field padded to its width.</summary>
    Private Shared Function Rec(ByVal table As String, ByVal n As Integer, ByVal ParamArray values() As String) As String
        ' The prefix is the table code, the record number as eight digits (n = 2 gives "00000002")
        ' and the type "01".
        Dim r As String = table & n.ToString("00000000") & "01"
        ' The loop runs over the widths, not the values. Missing values become blank padding and
        ' extra values are ignored.
        For i As Integer = 0 To Widths(table).Length - 1
            ' PadRight never truncates, so a value longer than its width widens the record and
            ' shifts every later field.
            r &= If(i < values.Length, values(i), "").PadRight(Widths(table)(i))
        Next
        Return r
    End Function

    ''' <summary>
    ''' One detail row keyed "1234" with status "NoScan" and scan order "0000"; HammerUpc maps
    ''' barcode 012345678905 to that item.
    ''' </summary>
    Private Shared ReadOnly Hammer As String = Rec("02", 1, "1234", "HAMMER", "5", "5", "3", "10", "NoScan", "0000", "")
    Private Shared ReadOnly HammerUpc As String = Rec("03", 1, "012345678905", "1234")

    Private Shared Function NewDb() As db
        Dim d As New db
        d.Init("2.38Q")
        Return d
    End Function

    ''' <summary>Sends the packets a host sends for a download of count 12 (mode first, when given: MDCN or MDRC).</summary>
    Private Shared Sub Download(ByVal d As db, ByVal mode As String, ByVal ParamArray records() As String)
        ' A fresh manager per download. Dbdata is assigned before the first packet, since the
        ' packets fill that object.
        Dim cm As New CommDataManager(10)
        cm.Dbdata = d
        ' An empty mode sends no mode packet, as the update download in the first test does.
        If mode <> "" Then cm.PacketInterpret(mode)
        cm.PacketInterpret("STID12")
        ' FSEN announces exactly records.Length. HostTests shows a shortfall answered with FTI and
        ' "Received 1 of 3".
        cm.PacketInterpret("FSEN" & records.Length)
        For Each r As String In records
            cm.PacketInterpret("RECD" & r)
        Next
        cm.PacketInterpret("EOFL")
    End Sub

    Private Shared Function NewSession(ByVal d As db) As CountSessionClass
        ' The device-type prompt is answered No before the constructor raises it.
        Ui.Click("Unable to determine device type", "No")
        Return New CountSessionClass(d)
    End Function

    <Fact>
    Public Sub DownloadIsStoredAndPackagedBackUnchanged()
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   Dim d As db = NewDb()
                   Dim shown As String = ""
                   ' Captures the count/location text the download raises, to compare with "ID:42
                   ' Loc:Front" below.
                   AddHandler d.newCount, Sub(s, e) shown = e.StringArg1 & " Loc:" & e.StringArg2
                   ' The header record names the count and its location, over STID's 12.
                   Dim header As String = Rec("01", 1, "42", "Front", "Y")
                   Dim nails As String = Rec("02", 2, "777", "NAILS", "0", "2", "1", "4", "Scanned", "0003", "ANN 2;BOB 1")
                   Download(d, "MDCN", header, Hammer, nails, HammerUpc)

                   ' Only the two "02" records count as items; the header and barcode records do
                   ' not.
                   Assert.Equal(2, d.ItemCount)
                   Assert.Equal("ID:42 Loc:Front", shown)
                   ' Packaging a stored row must give back the very string received, field for
                   ' field and padding included.
                   Assert.Equal(header, d.packageHeader(d.dtHeader.Rows(0)))
                   Assert.Equal(Hammer, d.packageDetail(d.dtDetails.Rows(0)))
                   Assert.Equal(nails, d.packageDetail(d.dtDetails.Rows(1)))
                   Assert.Equal(HammerUpc, d.packagebarCode(d.dtBarcodes.Rows(0)))
                   d.TableIndex = 1
                   ' TableIndex 1 selects the nails row, and its "ANN 2;BOB 1" field is split on
                   ' ';' into two entries.
                   Assert.Equal({"ANN 2", "BOB 1"}, d.CurrentOrderList)
                   ' Held back while the buffer was processed, saved once after it.
                   Dim saved As db = NewDb()
                   ' A second, separate instance that loads the last session sees both items, so
                   ' the download reached the save point.
                   saved.LoadLastSession()
                   Assert.Equal(2, saved.ItemCount)
                   Assert.Equal({"42", "Front"}, {saved.CountID, saved.RetailLocation})

                   ' A record for a stored key updates its row; blank fields take their defaults.
                   Download(d, "", Rec("02", 1, "1234", "HAMMER", "7"))
                   Assert.Equal(2, d.ItemCount)
                   ' The three blank numeric fields come back as "0", the status as "NoScan" and
                   ' the scan order as "0000".
                   Assert.Equal(Rec("02", 1, "1234", "HAMMER", "7", "0", "0", "0", "NoScan", "0000"), d.packageDetail(d.dtDetails.Rows(0)))
               End Sub)
    End Sub

    ''' <summary>
    ''' Description sort gives AXE, HAMMER, NAILS (55 1234 777). Scan Order puts 55, whose sequence
    ''' is "0001", after the two with "0000".
    ''' </summary>
    <Theory>
    <InlineData("Scanned", "Item Number", "55")>
    <InlineData("Not Scanned", "Item Number", "1234 777")>
    <InlineData("Variance", "Description", "55 777")>
    <InlineData("All", "Description", "55 1234 777")>
    <InlineData("All", "Scan Order", "1234 777 55")>
    Public Sub FilterAndSortFromTheListViewMenus(ByVal filter As String, ByVal sort As String, ByVal shown As String)
        Ui.Run(Sub()
                   Ui.Click("Unable to determine device type", "No")
                   Dim main As New MainClass
                   main.Initialize()
                   Download(main.dbdata, "MDCN", Hammer,
                            Rec("02", 2, "777", "NAILS", "0", "2", "1", "4", "NoScan", "0000"),
                            Rec("02", 3, "55", "AXE", "3", "1", "1", "4", "Scanned", "0001"))
                   main.ListViewShow()
                   Dim lv As ListView = main.ListViewForm
                   ' As a user picks them from its menus.
                   Assert.True(ScreenTests.Pick(lv.Menu, filter) AndAlso ScreenTests.Pick(lv.Menu, sort))
                   Assert.Equal(shown, ScreenTests.Shown(lv))
                   ' The grid's current row follows the current item, found on the sort column; the
                   ' first row when the item is not shown.
                   main.CountSession.SetCurrentItemByItem("55")
                   ' When the filter hides 55, the grid falls back to its first row, e.g. "1234"
                   ' for Not Scanned.
                   Assert.Equal(If(shown.Contains("55"), "55", shown.Split(" "c)(0)), lv.DataGrid1(lv.DataGrid1.CurrentRowIndex, 0))
               End Sub)
    End Sub

    ''' <summary>
    ''' Row 2 drops the ]C1 prefix, and rows 5 and 6 cut leading zeros ("00099" gives 99). In rows 3
    ''' and 4 add-one is off, so both quantities stay 0. Row 4 keeps 400000012348 whole because
    ''' ConvertInhousetoItem is No.
    ''' </summary>
    <Theory>
    <InlineData(False, "No", "Yes", "012345678905", "1234", 1, 2)>
    <InlineData(False, "Yes", "Yes", "]C10012345678905", "1234", 5, 6)>
    <InlineData(False, "No", "No", "400000012348", "1234", 0, 0)>
    <InlineData(False, "No", "No", "400000012348", "400000012348", 0, 0, "No")>
    <InlineData(False, "Yes", "Yes", "00099", "99", 1, 2)>
    <InlineData(True, "Yes", "Yes", "0001234", "1234", 3, 4)>
    <InlineData(True, "No", "Yes", "1234", "1234", 6, 7)>
    Public Sub ScanSetsFirstAndRescanQuantities(ByVal receive As Boolean, ByVal equal As String, ByVal addOne As String, ByVal barcode As String, ByVal item As String, ByVal first As Double, ByVal rescan As Double, Optional ByVal convertInhouse As String = "Yes")
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   options.WriteVar("ConvertInhousetoItem", convertInhouse)
                   Dim d As db = NewDb()
                   Download(d, If(receive, "MDRC", "MDCN"), Hammer, HammerUpc)
                   Dim session As CountSessionClass = NewSession(d)
                   ' The options are written after the download, and UpdateOptions follows, so the
                   ' session works with these values rather than the shipped ones.
                   options.WriteVar(If(receive, "RcvEqual", "InvEqual"), equal)
                   options.WriteVar(If(receive, "RcvScanAdd1", "InvScanAdd1"), addOne)
                   session.UpdateOptions()
                   ' Auto mode with AddWhenInAuto lets a code with no stored item, such as
                   ' "00099", be added without a dialog.
                   session.AutoMode = True
                   session.AddWhenInAuto = True

                   session.NewBarCodeHandler(barcode, "")
                   Assert.Equal(item, d.CurrentItemNumber)
                   Assert.Equal(first, d.CurrentCountQty)
                   Assert.Equal("Scanned", d.CurrentStatus)
                   Assert.Equal("0001", d.CurrentScanSeq)
                   ' A rescan changes only the quantity; the scan sequence keeps the "0001" from
                   ' the first scan.
                   session.NewBarCodeHandler(barcode, "")
                   Assert.Equal(rescan, d.CurrentCountQty)
                   Assert.Equal("0001", d.CurrentScanSeq)
                   ' Any prompt raised and left unanswered would fail this check.
                   Assert.Empty(Ui.Dialogs.Where(Function(s) s.StartsWith("unanswered")))
               End Sub)
    End Sub

    <Fact>
    Public Sub SavePointIsReloadedByLoadLastSession()
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   Dim d As db = NewDb()
                   ' Receive mode is set before CreateCount and is expected back after reloading.
                   d.ReceiveMode = True
                   ' An empty location comes back as "None" after the reload.
                   Assert.True(d.CreateCount(12, "", False))
                   Dim session As CountSessionClass = NewSession(d)
                   session.AutoMode = True
                   session.AddWhenInAuto = True
                   session.NewBarCodeHandler("99", "")
                   ' No explicit save follows this change; the reload below must still see 4.
                   d.CurrentMin = 4

                   ' Saved as it happened: a fresh start loads it.
                   Dim main As New MainClass
                   main.dbdata = NewDb()
                   Dim loaded As String = Nothing
                   AddHandler main.dbdata.newCount, Sub(s, e) loaded = e.StringArg1
                   ' A brand-new MainClass with a fresh data object finds the session through
                   ' InitSession alone.
                   Assert.True(main.InitSession())
                   Dim l As db = main.dbdata
                   Assert.Equal("ID:12", loaded)
                   Assert.Equal("12", l.CountID)
                   Assert.Equal("None", l.RetailLocation)
                   Assert.True(l.ReceiveMode)
                   Assert.Equal(1, l.dtHeader.Rows.Count)
                   l.TableIndex = 0
                   Assert.Equal("99", l.CurrentItemNumber)
                   Assert.Equal(2, l.CurrentCountQty)
                   Assert.Equal(4, l.CurrentMin)
                   Assert.Equal("Updated", l.CurrentStatus)
               End Sub)
    End Sub

    <Fact>
    Public Sub OldFilesAreClearedButNotTheCurrentCount()
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   Dim d As db = NewDb()
                   d.CreateCount(12, "A1", True)
                   d.CreateCount(13, "A1", True)
                   ' Every save-point file is aged 31 days.
                   For Each f As String In Directory.GetFiles("sp")
                       File.SetLastWriteTime(f, Now.AddDays(-31))
                   Next
                   ' A 32-day limit removes nothing.
                   Assert.Equal(0, d.ClearSessionsOlderThan(32))
                   ' A 30-day limit removes seven files: count 12's six XML files and sp_12.txt.
                   ' Count 13's files and Session.txt stay, though just as old.
                   Assert.Equal(7, d.ClearSessionsOlderThan(30))
                   Dim left As String() = Directory.GetFiles("sp").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray
                   Assert.Equal({"Barcodes13data.xml", "Barcodes13schema.xml", "Detail13data.xml", "Detail13schema.xml",
                                 "Header13data.xml", "Header13schema.xml", "Session.txt", "sp_13.txt"}, left)
               End Sub)
    End Sub
End Class
