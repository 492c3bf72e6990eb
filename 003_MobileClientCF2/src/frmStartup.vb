Option Compare Text

''' <summary>
''' The main window and the start: it makes the MainClass, shows what it relays (count, status,
''' progress, network and host connection) and offers each of its entries on the menu.
''' </summary>
Public Class frmStartup
    ''' <summary>
    ''' Assigned only in frmStartup_Load, and every menu handler and relay below goes through it, so
    ''' none of them can run before Load.
    ''' </summary>
    Public MainMan As MainClass

    Private Sub frmStartup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MainMan = New MainClass
        ' All five handlers are attached before Initialize runs, so anything MainClass raises
        ' while it initializes already reaches the labels.
        AddHandler MainMan.UpdatedCount, AddressOf UpdatedCount
        AddHandler MainMan.Status, AddressOf UpdateStatus
        AddHandler MainMan.Progress, AddressOf UpdateProgress
        AddHandler MainMan.NetworkAvailableChange, AddressOf NetworkAvailableChange
        AddHandler MainMan.NetworkCommunicationChange, AddressOf NetworkCommunicationChange
        MainMan.Initialize()
        ' The network was first reported while MainClass was still being made.
        If MainMan.CommDataMgr IsNot Nothing AndAlso MainMan.CommDataMgr.NetMan.NetworkAvailable Then lblNetwork.Text = "Network Available"
        ' InitSession runs last, once the handlers and the network label are in place, so whatever
        ' it reports is shown.
        MainMan.InitSession()
    End Sub

#Region "What MainClass relays"
    Private Sub UpdatedCount(ByVal sender As Object, ByVal ea As ExtendedEventArgs)
        ' With StringArg1 "ID:42" and StringArg2 "Front" the label reads "ID:42 Loc:Front", the
        ' same text DbTests builds from db.newCount.
        lblCount.Text = ea.StringArg1 & " Loc:" & ea.StringArg2
    End Sub

    Private Sub UpdateStatus(ByVal sender As Object, ByVal ea As ExtendedEventArgs)
        lblStatus.Text = ea.StringArg1
    End Sub

    Private Sub UpdateProgress(ByVal sender As Object, ByVal pe As ProgressEventArgs)
        ' Clamped because a ProgressBar throws ArgumentOutOfRangeException for a Value outside
        ' Minimum..Maximum. With a 0..100 bar, 120 becomes 100 and -5 becomes 0.
        pbProgress.Value = Math.Max(pbProgress.Minimum, Math.Min(pbProgress.Maximum, pe.Percentage))
    End Sub

    Private Sub NetworkAvailableChange(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
        ' The label takes the reason text exactly as given, with no wording of its own.
        lblNetwork.Text = ce.Reason
    End Sub

    Private Sub NetworkCommunicationChange(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
        ' Both captions are driven by the same Connected flag, so the host label and the menu
        ' entry always agree.
        lblHost.Text = IIf(ce.Connected, "Host connected", "Host not connected")
        ' The caption toggles, but muiConnect_Click calls MainMan.Connect in both states.
        muiConnect.Text = IIf(ce.Connected, "Disconnect", "Connect")
    End Sub
#End Region

#Region "Menu"
    Private Sub muiNewCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiNewCount.Click
        MainMan.CreateNewSession()
    End Sub

    Private Sub muiViewCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiViewCount.Click
        MainMan.ListViewShow()
    End Sub

    Private Sub muiEnterItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiEnterItem.Click
        MainMan.EnterSku()
    End Sub

    Private Sub muiConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiConnect.Click
        MainMan.Connect()
    End Sub

    ''' <summary>
    ''' ChooseData writes the chosen session into Session.txt, which LoadLastSession loads.
    ''' </summary>
    Private Sub muiOpenSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiOpenSession.Click
        Dim frmChoose As New ChooseData
        frmChoose.ShowDialog()
        ' Anything not above zero leaves the open count untouched.
        If frmChoose.ChosenSessionID > 0 Then
            MainMan.dbdata.LoadLastSession()
        End If
    End Sub

    Private Sub muiOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiOptions.Click
        MainMan.EditOptionsShow()
    End Sub

    Private Sub muiSounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiSounds.Click
        ' CustomSounds and DataForm are default form instances reused across clicks;
        ' ReloadControls runs before each Show.
        CustomSounds.ReloadControls()
        CustomSounds.Show()
    End Sub

    Private Sub muiViewData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiViewData.Click
        DataForm.Show()
    End Sub

    Private Sub muiSimScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiSimScan.Click
        Dim frmSimScan As New SimScan
        frmSimScan.ShowDialog()
        ' An empty box sends nothing; otherwise the text goes through the same barcode handler as
        ' a real scan, with "sim" as its source.
        If frmSimScan.TextBox1.Text.Length > 0 Then
            MainMan.CountSession.NewBarCodeHandler(frmSimScan.TextBox1.Text, "sim")
        End If
    End Sub

    Private Sub muiTestCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiTestCount.Click
        ' The flag picks the variant: False here, True for the receiving entry below.
        MainMan.CreateFakeCount(False)
    End Sub

    Private Sub muiTestReceiving_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiTestReceiving.Click
        MainMan.CreateFakeCount(True)
    End Sub

    Private Sub muiSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiSupport.Click
        MainMan.DisplaySupport()
    End Sub

    Private Sub muiAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiAbout.Click
        MsgBox(MainMan.HelpAboutString(), MsgBoxStyle.OkOnly, "About")
    End Sub

    Private Sub muiExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiExit.Click
        ' CloseApp runs before the message loop ends. MainWindowTests shows it saving the count
        ' and writing "Closed" as the first line of the session file.
        MainMan.CloseApp()
        Application.Exit()
    End Sub
#End Region

End Class
