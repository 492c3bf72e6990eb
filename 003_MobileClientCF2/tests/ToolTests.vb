Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The main window's other entries as a user takes them, and the network and battery state it
''' shows (written to device-status.txt, which the status stand-in reads each second).
''' </summary>
Public Class ToolTests
    ''' <summary>
    ''' libc's dup and dup2, which Played uses to point the process's file descriptor 2 (stderr) at
    ''' a temporary file and then back again; they need a platform that has libc.
    ''' </summary>
    <DllImport("libc")>
    Private Shared Function dup(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function dup2(ByVal oldfd As Integer, ByVal newfd As Integer) As Integer
    End Function

    ''' <summary>Ui.Run with the main window started.</summary>
    Private Shared Sub Run(ByVal body As Action(Of frmStartup, MainClass))
        Ui.Run(Sub()
                   ' Registered before the window is started, because that question can come up
                   ' while the main window loads, and answers are offered to each dialog by Ui's
                   ' timer.
                   Ui.Click("Unable to determine device type", "No")
                   Dim main As frmStartup = Ui.StartMainWindow()
                   body(main, main.MainMan)
               End Sub)
    End Sub

    ''' <summary>What the PlaySound stand-in prints to stderr while act runs, e.g. "alert.wav (async)".</summary>
    Private Shared Function Played(ByVal act As Action) As String
        ' GetTempFileName creates an empty file, so ReadAllLines below still has something to read
        ' when nothing was written.
        Dim file As String = Path.GetTempFileName()
        Using fs As New FileStream(file, FileMode.Create)
            ' A duplicate of the current stderr is kept, so the original descriptor can be put
            ' back once act is done.
            Dim saved As Integer = dup(2)
            ' The handle of the FileStream is passed as a descriptor number, so any write to fd 2
            ' inside act goes into the temp file.
            dup2(CInt(fs.SafeFileHandle.DangerousGetHandle()), 2)
            Try
                act()
            Finally
                ' Restored in Finally, so a failing act still gives stderr back before the next
                ' test writes to it.
                dup2(saved, 2)
            End Try
        End Using
        ' Only "PlaySound:" lines count, and each is cut to its file name; backslashes become
        ' slashes so GetFileName also cuts Windows-style paths. For example, "PlaySound:
        ' C:\snd\alert.wav (async)" gives "alert.wav (async)". Several sounds are joined by
        ' spaces, and no sound gives "".
        Return String.Join(" ", IO.File.ReadAllLines(file).Where(Function(l) l.StartsWith("PlaySound:")).Select(Function(l) Path.GetFileName(l.Replace("\", "/"))))
    End Function

    ''' <summary>Replaced whole, so the stand-in never reads it half written.</summary>
    Private Shared Sub DeviceStatus(ByVal ParamArray lines() As String)
        ' The relative paths resolve in the working folder that Ui.Run made for this test.
        File.WriteAllLines("status.tmp", lines)
        ' File.Replace needs the target to exist already, so the first write moves the temporary
        ' file into place instead.
        If File.Exists("device-status.txt") Then File.Replace("status.tmp", "device-status.txt", Nothing) Else File.Move("status.tmp", "device-status.txt")
    End Sub

    ''' <summary>
    ''' Only a received item that has orders (MDRC, 1234) opens the order dialog and plays the
    ''' alert. An item with no orders, or another mode, leaves seen as Nothing and plays no sound.
    ''' </summary>
    <Theory>
    <InlineData("MDRC", "1234", "1234 HAMMER ORD1,ORD2 True", "alert.wav (async)")>
    <InlineData("MDRC", "777", Nothing, "")>
    <InlineData("MDCN", "1234", Nothing, "")>
    Public Sub ReceivedItemWithOrdersShowsThemBeforeTheItemView(ByVal mode As String, ByVal item As String, ByVal shown As String, ByVal sound As String)
        Run(Sub(w, m)
                ' Detail records (db.vb): item, description, four blank figures, status, sequence, orders.
                Dim rec = Function(n As String, i As String, desc As String, orders As String) "RECD020000000" & n & "01" & i.PadRight(20) & desc.PadRight(40) & "".PadRight(43) & orders.PadRight(60)
                ' The packets go through PacketInterpret in the order a host sends them: mode,
                ' station, then the records, ended by EOFL. The orders are stored ";"-separated
                ' and listed one per entry.
                For Each p As String In {mode, "STID12", "FSEN2", rec("1", "1234", "HAMMER", "ORD1;ORD2"), rec("2", "777", "NAILS", ""), "EOFL"}
                    m.CommDataMgr.PacketInterpret(p)
                Next
                ' This stays Nothing unless a SpecialOrderView opens, which is what the Nothing
                ' cases of shown expect.
                Dim seen As String = Nothing
                Ui.OnDialog(Function(f)
                                Dim v As SpecialOrderView = TryCast(f, SpecialOrderView)
                                If v Is Nothing Then Return False
                                ' The last part is captured while the dialog is open. "True"
                                ' proves the item view had not yet been made when the orders were
                                ' shown.
                                seen = String.Join(" ", v.lblItemNumber.Text, v.lblDesc.Text, String.Join(",", v.lstOrders.Items.Cast(Of String)), m.ItemViewForm Is Nothing)
                                Return Ui.ClickButton(f, "Close")
                            End Function)
                ' Played wraps the whole handler, so the sound is caught even though the order
                ' dialog is answered by a timer tick while the handler waits on it.
                Assert.Equal(sound, Played(Sub() m.CountSession.NewBarCodeHandler(item, "")))
                Assert.Equal(shown, seen)
                ' In every case the item view opens afterwards, for the scanned item.
                Assert.True(m.ItemViewForm.Visible)
                Assert.Equal(item, m.ItemViewForm.lblItemNumber.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ConnectWhileConnectedSaysGoodbyeAndTheWindowFollowsTheLink()
        Run(Sub(w, m)
                ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint.
                Dim listener As New TcpListener(IPAddress.Loopback, 0)
                listener.Start()
                Assert.True(m.CommDataMgr.Connect("localhost", CStr(CType(listener.LocalEndpoint, IPEndPoint).Port), False))
                Dim host As TcpClient = listener.AcceptTcpClient()
                ' Only the one connection is needed, so the listener stops after accepting it.
                listener.Stop()
                Assert.Equal("Host connected Disconnect", w.lblHost.Text & " " & w.muiConnect.Text)

                ' Clicking the menu while connected sends the goodbye packet rather than dropping
                ' the link at once.
                w.muiConnect.PerformClick()
                ' ReadBytes would block this UI thread, so the test waits until all ten bytes have
                ' arrived.
                Ui.WaitFor(Function() host.Available >= 10)
                Assert.Equal("0006BBYE00", Encoding.ASCII.GetString(New BinaryReader(host.GetStream).ReadBytes(10)))
                ' The host acknowledges as hosts do, and the program drops the link.
                Dim back() As Byte = Encoding.ASCII.GetBytes("0008BBACK" & Chr(0) & "00")
                host.GetStream.Write(back, 0, back.Length)
                ' The window only changes once the acknowledgement comes back, not when the
                ' goodbye is sent.
                Ui.WaitFor(Function() w.lblHost.Text = "Host not connected")
                Assert.Equal("Connect", w.muiConnect.Text)
                host.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub HostDialogRefusesBadLastPartsAndConnectsToTheChosenAddress()
        Run(Sub(w, m)
                Dim listener As New TcpListener(IPAddress.Loopback, 0)
                listener.Start()
                Dim hp As New HostPort
                Using d As New IPSelectAndConnect(hp, "", CType(listener.LocalEndpoint, IPEndPoint).Port)
                    d.Show()
                    ' Loopback, should a refusal fail: never this machine's network.
                    d.LabelAddressFirstThree.Text = "127.0.0."
                    ' Both answers are registered before any click, since the timer answers the
                    ' message boxes while PerformClick waits on them.
                    Ui.Click("Please enter", "OK")
                    Ui.Click("Connect error", "OK")
                    ' "0", "255" and "x" each give a "Please" message, in that order. "1.5" gets
                    ' past those checks, and the test expects a "Connect error" dialog.
                    For Each last As String In {"0", "255", "x", "1.5"}
                        d.TextBoxAddress4.Text = last
                        d.ButtonOK.PerformClick()
                    Next
                    ' DialogText joins the title, the message and the labels with " | ", so the
                    ' last part holds the message text.
                    Assert.Equal({"Please enter a number higher than 0", "Please enter a number below 255", "Please enter a number"},
                                 Ui.Dialogs.Select(Function(t) t.Split("|"c).Last().Trim()).Where(Function(t) t.StartsWith("Please")))
                    Assert.Contains(Ui.Dialogs, Function(t) t.Contains("Error:Connect error"))
                    ' From these cases: up from 253 gives 254, up from 254 stays at 254, down from
                    ' 1 stays at 1, and a non-number gives "100".
                    Assert.Equal({"254", "254", "1", "100"}, {d.changevalue(True, "253"), d.changevalue(True, "254"), d.changevalue(False, "1"), d.changevalue(True, "x")})
                    d.TextBoxAddress4.Text = "1"
                    d.ButtonOK.PerformClick()
                    Assert.True(d.ConnectionSuccessful)
                    Assert.Equal("127.0.0.1", d.HostNameSelected)
                End Using
                ' The pending connection is accepted and closed so the listener can stop, and hp
                ' then drops its side.
                listener.AcceptTcpClient().Close()
                listener.Stop()
                hp.Disconnect()
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenSavedSessionListsEachModeAndLoadsTheChosenOne()
        Run(Sub(w, m)
                ' Two counts are saved: 12 is an inventory count holding 1001, and 13 is a
                ' receiving count, because ReceiveMode is set before 99 is added.
                Dim d As db = m.dbdata
                d.CreateCount(12, "A1", False)
                d.AddNewDetail("1001", "Widget", 0)
                d.CreateCount(13, "A1", False)
                d.ReceiveMode = True
                d.AddNewDetail("99", "Crate", 0)
                Dim lists As New List(Of String)
                Ui.OnDialog(Function(f)
                                Dim c As ChooseData = TryCast(f, ChooseData)
                                If c Is Nothing Then Return False
                                ' Each button refills ListBox1. Receiving is clicked first, so the
                                ' inventory list is the one left showing when the answer picks
                                ' Open or Cancel.
                                For Each b As Button In {c.btnLoadRecv, c.btnLoadInventory}
                                    b.PerformClick()
                                    ' The text from the fifth character up to " Scanned" is
                                    ' removed, so the expected strings hold only the session ID
                                    ' and its scan tally.
                                    lists.AddRange(c.ListBox1.Items.Cast(Of String).Select(Function(i) c.LabelSessionType.Text & ": " & i.Remove(4, i.IndexOf(" Scanned") - 4)))
                                Next
                                Return Ui.ClickButton(f, If(c.ListBox1.SelectedIndex < 0, "Cancel", "Open"))
                            End Function)
                w.muiOpenSession.PerformClick()
                ' Opening with 12 selected makes it the current session, recorded in Session.txt
                ' and loaded with ReceiveMode off.
                Assert.Equal({"Saved Receiving Sessions: 13   Scanned 0 of 1", "Saved Inventory Sessions: 12   Scanned 0 of 1"}, lists)
                Assert.Equal("12", File.ReadAllLines("sp/Session.txt")(0))
                Assert.Equal("12 False 1001", String.Join(" ", d.CountID, d.ReceiveMode, d.dtDetails.Rows(0)(0)))
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenWithNothingSelectedAsksAndCancelLoadsNothing()
        Run(Sub(w, m)
                m.dbdata.CreateCount(12, "A1", False)
                Dim loaded As Boolean = False
                ' newCount is raised when a session is loaded; it must never fire here.
                AddHandler m.dbdata.newCount, Sub(s, e) loaded = True
                Const Ask As String = "Please select a session. Or click cancel."
                Ui.Click(Ask, "OK")
                ' Answered once no other dialog is open over it.
                Ui.OnDialog(Function(f) TypeOf f Is ChooseData AndAlso (Application.OpenForms.Cast(Of Form)().Count(Function(o) o.Modal AndAlso o.Visible) > 1 OrElse
                                Ui.ClickButton(f, If(Ui.Dialogs.Any(Function(d) d.Contains(Ask)), "Cancel", "Open"))))
                w.muiOpenSession.PerformClick()
                Assert.Contains(Ui.Dialogs, Function(d) d.Contains(Ask))
                Assert.False(loaded)
            End Sub)
    End Sub

    ''' <summary>
    ''' 0 and 10 are kept as typed. -1, 11 and "x" are out of range or not numbers, so the test
    ''' expects a warning and a saved volume of 6.
    ''' </summary>
    <Theory>
    <InlineData("0", "0")>
    <InlineData("10", "10")>
    <InlineData("-1", "6")>
    <InlineData("11", "6")>
    <InlineData("x", "6")>
    Public Sub ChosenSoundIsSavedAndPlaysForItsCue(ByVal volume As String, ByVal saved As String)
        Run(Sub(w, m)
                w.muiSounds.PerformClick()
                Dim s As CustomSounds = Global.MobileClientCF2.My.MyProject.Forms.CustomSounds
                ' The list holds exactly the .wav files found in the resources folder next to the
                ' program.
                Assert.Equal(Directory.GetFiles(Path.Combine(Soundplayer.ExePath, "resources"), "*.wav").Length, s.lstWavFiles.Items.Count)
                ' Selecting a file plays it at once, without waiting.
                Assert.Equal("good.wav (async)", Played(Sub() s.lstWavFiles.SelectedItem = "good.wav"))
                ' btnAlert gives the selected file to the alert cue, which is read back as
                ' wavAlert below.
                s.btnAlert.PerformClick()
                s.txtVolume.Text = volume
                Ui.Click("Please enter a number from 0 to 10 in the volume box.", "OK")
                s.cmdOK.PerformClick()
                Dim stored As New Mvm("MCOptions.set", False)
                Assert.Equal({saved, "good.wav"}, {stored.ReadVar("Volume"), stored.ReadVar("wavAlert")})
                ' The range warning appears exactly when the saved value differs from the typed
                ' one.
                Assert.Equal(saved <> volume, Ui.Dialogs.Any(Function(d) d.Contains("from 0 to 10")))
                Assert.Equal("good.wav (async)", Played(Sub() Soundplayer.Alert()))
            End Sub)
    End Sub

    ''' <summary>
    ''' Every digit after the point is played on its own, including a 0, so 4.05 gives "4 point 0 5"
    ''' and not "4 point 5".
    ''' </summary>
    <Theory>
    <InlineData(4.05, "4 point 0 5")>
    <InlineData(3.105, "3 point 1 0 5")>
    Public Sub SpokenQuantitySaysEachDecimalDigit(ByVal quantity As Double, ByVal said As String)
        ' No main window is needed here. LoadShippedSettings sets up the options, the log and the
        ' sounds that voiceNumber relies on.
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   ' Each clip is played synchronously; removing ".wav (sync)" from each name
                   ' leaves the spoken words in order.
                   Assert.Equal(said, Played(Sub() Soundplayer.voiceNumber(quantity)).Replace(".wav (sync)", ""))
               End Sub)
    End Sub

    <Fact>
    Public Sub SupportAboutAndViewDataShowTheProgramAndDevice()
        Run(Sub(w, m)
                w.muiSupport.PerformClick()
                Dim info As List(Of String) = Global.MobileClientCF2.My.MyProject.Forms.Help.lstInfo.Items.Cast(Of String).ToList()
                For Each line As String In {"CP Version: 2.38Q", "Battery Level: 100", "Count: 1", "On Cradle: False", "Battery: VeryHigh"}
                    Assert.Contains(line, info)
                Next
                ' The About box is answered by its message, which holds the program version.
                Ui.Click("Mobile Assistant Version: 2.38Q", "OK")
                w.muiAbout.PerformClick()
                Assert.Contains(Ui.Dialogs, Function(d) d.Contains("Version: 2.38Q"))
                w.muiViewData.PerformClick()
                Dim data As DataForm = Global.MobileClientCF2.My.MyProject.Forms.DataForm
                data.ListBox1.SelectedItem = "Details"
                ' Assert.Same checks that the grid is bound to the session's own details table,
                ' not to a copy.
                Assert.Same(m.dbdata.dtDetails, data.DataGrid1.DataSource)
            End Sub)
    End Sub

    <Theory>
    <InlineData("OK", 1.0)>
    <InlineData("Cancel", 0.0)>
    Public Sub SimulatedScanIsHandledOnOKOnly(ByVal button As String, ByVal count As Double)
        Run(Sub(w, m)
                m.dbdata.CreateCount(5, "A1", False)
                m.dbdata.AddNewDetail("2222222", "Widget", 0)
                Ui.OnDialog(Function(f)
                                ' Only the SimScan dialog is answered; the item is chosen first,
                                ' and then the button under test is clicked.
                                If TypeOf f IsNot SimScan Then Return False
                                CType(f, SimScan).ListBox1.SelectedItem = "2222222"
                                Return Ui.ClickButton(f, button)
                            End Function)
                w.muiSimScan.PerformClick()
                ' OK counts the item once, while Cancel leaves its count at 0.
                Assert.Equal(count, m.dbdata.dtDetails.Rows(0)("Count"))
            End Sub)
    End Sub

    <Theory>
    <InlineData("25", 25)>
    <InlineData("many", 0)>
    Public Sub TestCountMakesTheItemsAskedFor(ByVal typed As String, ByVal items As Integer)
        Run(Sub(w, m)
                Ui.OnDialog(Function(f)
                                ' The prompt is found by its label, and its only TextBox takes the
                                ' typed value.
                                If Not Ui.Shows(f, "Number of items to create:") Then Return False
                                Ui.AllControls(f).OfType(Of TextBox).Single().Text = typed
                                Return Ui.ClickButton(f, "OK")
                            End Function)
                Ui.Click("Test count Created. Records/Second:", "OK")
                w.muiTestCount.PerformClick()
                Assert.Equal(items, m.dbdata.ItemCount)
                ' Text that is not a number makes no items and shows no completion message.
                Assert.Equal(items > 0, Ui.Dialogs.Any(Function(d) d.Contains("Test count Created")))
            End Sub)
    End Sub

    <Fact>
    Public Sub MainWindowShowsTheNetworkTheDeviceHas()
        Run(Sub(w, m)
                ' With no status file written yet, the window shows a network.
                Assert.Equal("Network Available", w.lblNetwork.Text)
                DeviceStatus("ConnectionsNetworkCount=0")
                ' Played wraps the wait, so the sound that goes with the change is caught when the
                ' label changes.
                Assert.Equal("nonet.wav (async)", Played(Sub() Ui.WaitFor(Function() w.lblNetwork.Text = "No Network")))
                ' On its cradle the device has the USB link as well as its network.
                DeviceStatus("PowerExternal=1")
                Assert.Equal("netavail.wav (async)", Played(Sub() Ui.WaitFor(Function() w.lblNetwork.Text = "USB Network Available")))
                ' An empty status file puts the device back to its first state.
                DeviceStatus()
                Ui.WaitFor(Function() w.lblNetwork.Text = "Network Available")
            End Sub)
    End Sub

    <Theory>
    <InlineData(15, " ** LOW BATTERY ** 15")>
    <InlineData(30, "Item View ")>
    Public Sub LowBatteryShowsInTheItemViewTitle(ByVal percent As Integer, ByVal title As String)
        Run(Sub(w, m)
                m.dbdata.CreateCount(5, "A1", False)
                m.dbdata.AddNewDetail("1001", "Widget", 0)
                DeviceStatus("PowerBatteryLifePercent=" & percent)
                ' The window reads the status file on its own; the session must then report the
                ' same level.
                Ui.WaitFor(Function() m.BatteryLevel = percent)
                Assert.Equal(percent, m.CountSession.BatteryLevel)
                m.CountSession.NewBarCodeHandler("1001", "")
                ' At 15 percent the item view title carries the warning, while at 30 it keeps its
                ' plain title.
                Assert.Equal(title, m.ItemViewForm.Text)
            End Sub)
    End Sub
End Class
