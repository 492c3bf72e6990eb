Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Sync with the host PC: the program started as MainClass starts it and joined, through
''' CommDataManager.Connect and the HostPort, to a host on the loopback address that this test
''' plays, sending packets framed as the host frames them and reading back what the program sends.
''' </summary>
Public Class HostTests
    Private _main As MainClass
    Private _host As TcpClient
    Private _statuses As New List(Of String)
    Private _links As New List(Of String)

    Private Sub StartConnected()
        Ui.Click("Intermec", "Yes")
        _main = New MainClass
        _main.Initialize()
        Dim uiThread As Thread = Thread.CurrentThread
        AddHandler _main.Status, Sub(s, e) _statuses.Add(e.StringArg1)
        AddHandler _main.NetworkCommunicationChange, Sub(s, ce) _links.Add(ce.Connected & If(Thread.CurrentThread Is uiThread, "", " off the UI thread"))
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Assert.True(_main.CommDataMgr.Connect("localhost", CStr(CType(listener.LocalEndpoint, IPEndPoint).Port), False))
        _host = listener.AcceptTcpClient()
        listener.Stop()
    End Sub

    ''' <summary>Each payload as one packet the way the host sends it: length, ID, payload, NUL, checksum.</summary>
    Private Sub HostSends(ByVal ParamArray payloads() As String)
        For Each payload As String In payloads
            Dim body As String = "B" & payload & Chr(0) & "00"
            Dim bytes() As Byte = Encoding.ASCII.GetBytes(body.Length.ToString("0000") & body)
            _host.GetStream.Write(bytes, 0, bytes.Length)
        Next
    End Sub

    ''' <summary>The payload of the next packet the program sends; messages are pumped meanwhile.</summary>
    Private Function HostReceives() As String
        Ui.WaitFor(Function() _host.Available >= 4)
        Dim length As Integer = CInt(HostReads(4))
        Ui.WaitFor(Function() _host.Available >= length)
        Return HostReads(length).Substring(1, length - 3)
    End Function

    Private Function HostReads(ByVal count As Integer) As String
        Dim bytes() As Byte = New BinaryReader(_host.GetStream).ReadBytes(count)
        Return Encoding.ASCII.GetString(bytes)
    End Function

    Private Function LogText() As String
        Using r As New StreamReader(New FileStream(options.ReadVar("Logfile"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return r.ReadToEnd
        End Using
    End Function

    ''' <summary>The host goes, and the program hears of it before the test's thread ends.</summary>
    Private Sub HostLeaves()
        _host.Close()
        Ui.WaitFor(Function() _links.Count = 2)
        Assert.False(_main.CommDataMgr.NetMan.hp.Connected)
    End Sub

    <Fact>
    Public Sub DownloadIsStoredAndEachTableUploadedOnRequest()
        Ui.Run(Sub()
                   StartConnected()
                   ' One record a table, laid out as db.vb describes, every field given.
                   Dim records() As String = {
                       "0100000001" & "01" & "12  " & "A1".PadRight(15) & "Y",
                       "0200000001" & "01" & "1234".PadRight(20) & "HAMMER".PadRight(40) & "5".PadRight(8) & "5".PadRight(8) &
                           "0".PadRight(8) & "0".PadRight(8) & "NoScan " & "0000" & "".PadRight(60),
                       "0300000001" & "01" & "012345678905".PadRight(20) & "1234".PadRight(20)}
                   HostSends("STID12", "FSEN3", "RECD" & records(0), "RECD" & records(1), "RECD" & records(2), "EOFL")
                   Assert.Equal({"CAE", "BSY", "RDY"}, {HostReceives(), HostReceives(), HostReceives()})
                   Assert.Equal("A1", _main.dbdata.dtHeader.Rows(0)("RetailLocation"))
                   Assert.Equal("HAMMER", _main.dbdata.dtDetails.Rows.Find("1234")("Desc"))
                   Assert.Equal("1234", _main.dbdata.dtBarcodes.Rows.Find("012345678905")("ItemNumber"))

                   ' Each table goes back as the host sent it: a count of records and the count ID, the records, EOF.
                   For table As Integer = 1 To 3
                       HostSends("FUPL0" & table)
                       Assert.Equal({"FILESEND00001" & "12", records(table - 1), "EOF"}, {HostReceives(), HostReceives(), HostReceives()})
                   Next
                   HostLeaves()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnswersVersionRequestDiscardsShortPacketAndSeesHostLeave()
        Ui.Run(Sub()
                   StartConnected()
                   HostSends("AB", "RQVR")
                   Assert.Equal("VER2.38Q", HostReceives())
                   Assert.Contains("Packet too small. Discarded.: AB", LogText)
                   HostLeaves()
                   Assert.Equal({"True", "False"}, _links)
                   Assert.DoesNotContain(Ui.Dialogs, Function(d) d.StartsWith("unanswered"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ChecksumCharactersAbove127AreOneByteEachWay()
        ' "B" & "VER2.38Q" sums to &HBC21.
        Dim sent As New PacketClass With {.UseChecksum = True}
        sent.Payload = "VER2.38Q"
        Assert.Equal(New Byte() {&HBC, &H21}, sent.BytePacketBuffer.Skip(13).ToArray())
        Dim received As New PacketClass With {.UseChecksum = True}
        received.PacketString = "BVER2.38Q" & Chr(0) & ChrW(&HBC) & ChrW(&H21)
        Assert.Equal("VER2.38Q", received.Payload)
    End Sub

    <Fact>
    Public Sub MissingRecordsAnsweredFileTransferIncomplete()
        Ui.Run(Sub()
                   StartConnected()
                   HostSends("FSEN3", "RECD" & "0100000001" & "01" & "X", "EOFL")
                   Assert.Equal("FTI", HostReceives())
                   Assert.Contains("File transfer incomplete: Received 1 of 3", _statuses)
                   HostLeaves()
               End Sub)
    End Sub

    <Fact>
    Public Sub ScannerModeSendsAndListsScansUntilItsFormCloses()
        Ui.Run(Sub()
                   StartConnected()
                   Dim form As ScannerForm = Global.MobileClientCF2.My.MyProject.Forms.ScannerForm
                   HostSends("MDSC")
                   Ui.WaitFor(Function() form.Visible)
                   _main.CountSession.NewBarCodeHandler("]C10012345678905", "Code128")
                   Assert.Equal("]C10012345678905", HostReceives())
                   Assert.Equal({"]C10012345678905"}, form.lstBarcodes.Items.Cast(Of String)())
                   Assert.DoesNotContain(Ui.Dialogs, Function(d) d.StartsWith("unanswered"))

                   ' Closed, the form ends the mode: the next scan goes to the count (which asks
                   ' about the unknown item), and the next packet sent is the version answer.
                   form.cmdClose.PerformClick()
                   _main.CountSession.NewBarCodeHandler("0012345678905", "UPC")
                   Assert.Contains(Ui.Dialogs, Function(d) d.StartsWith("unanswered"))
                   HostSends("RQVR")
                   Assert.Equal("VER2.38Q", HostReceives())
                   Assert.Equal(1, form.lstBarcodes.Items.Count)
                   HostLeaves()
               End Sub)
    End Sub
End Class
