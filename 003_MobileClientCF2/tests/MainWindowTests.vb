''' <summary>
''' The program as a user starts it: the main window, its menu entries, the options dialog and
''' closing.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithShippedSettingsAndMarksSessionOpen()
        Ui.Run(Sub()
                   ' No count is open at start, yet the session file already reads "Open" and the
                   ' log file exists.
                   Dim main As frmStartup = Ui.StartMainWindow()
                   Assert.True(main.Visible)
                   Assert.NotNull(main.MainMan.CountSession.ScanManager)
                   Assert.Equal("", main.MainMan.dbdata.CountID)
                   Assert.Equal("Open", File.ReadAllLines(options.ReadVar("SessionFile"))(0))
                   Assert.True(File.Exists(options.ReadVar("Logfile")))
                   Assert.DoesNotContain(Ui.Dialogs, Function(d) d.StartsWith("unanswered"))
               End Sub)
    End Sub

    <Fact>
    Public Sub NewCountOpensListView()
        Ui.Run(Sub()
                   Dim main As frmStartup = Ui.StartMainWindow()
                   ' Only a NewCount form is answered here; returning False for any other form
                   ' leaves it alone.
                   Ui.OnDialog(Function(f)
                                   If TypeOf f IsNot NewCount Then Return False
                                   CType(f, NewCount).txtCountID.Text = "12"
                                   Return Ui.ClickButton(f, "OK")
                               End Function)
                   main.MainMan.CreateNewSession()
                   Assert.Equal("12", main.MainMan.dbdata.CountID)
                   Assert.True(main.MainMan.ListViewForm.Visible)
               End Sub)
    End Sub

    ''' <summary>
    ''' 10000 is above the 1 to 9999 range; 12.5 is not a whole number.
    ''' </summary>
    <Theory>
    <InlineData("10000", "between 1 and 9999")>
    <InlineData("12.5", "must be numeric")>
    Public Sub NewCountRefusesBadCountID(ByVal typed As String, ByVal message As String)
        Ui.Run(Sub()
                   Dim main As frmStartup = Ui.StartMainWindow()
                   Ui.OnDialog(Function(f)
                                   If TypeOf f IsNot NewCount Then Return False
                                   ' The first showing gets the bad ID and OK. Once the refusal
                                   ' has been recorded, the dialog is cancelled so CreateCount can
                                   ' return False.
                                   If Ui.Dialogs.Count = 0 Then CType(f, NewCount).txtCountID.Text = typed : Return Ui.ClickButton(f, "OK")
                                   Return Ui.ClickButton(f, "Cancel")
                               End Function)
                   ' The refusal's OK is arranged before the flow starts, keyed by its message
                   ' text.
                   Ui.Click(message, "OK")
                   Assert.False(main.MainMan.CreateCount())
                   Assert.Equal("", main.MainMan.dbdata.CountID)
                   Assert.Contains(Ui.Dialogs, Function(d) d.Contains(message))
               End Sub)
    End Sub

    <Fact>
    Public Sub SavedOptionIsObeyedByNextScan()
        Ui.Run(Sub()
                   Dim main As frmStartup = Ui.StartMainWindow()
                   main.MainMan.dbdata.CreateCount(5, "A1", False)
                   main.MainMan.dbdata.AddNewDetail("1001", "Widget", 0)
                   Ui.OnDialog(Function(f)
                                   If TypeOf f IsNot EditOptions Then Return False
                                   ' Add-one off means a scan of a known item leaves its count
                                   ' alone; EditScan off means no item view opens.
                                   CType(f, EditOptions).chkInvScanAdd1.Checked = False
                                   CType(f, EditOptions).chkEditScan.Checked = False
                                   Return Ui.ClickButton(f, "Save")
                               End Function)
                   main.MainMan.EditOptionsShow()
                   ' Read back from MCOptions.set, proving Save wrote the file and did not just
                   ' change memory.
                   Assert.False(New Mvm("MCOptions.set", False).Readboolean("InvScanAdd1"))
                   main.MainMan.CountSession.NewBarCodeHandler("1001", "user")
                   Assert.Equal(0.0, main.MainMan.dbdata.CurrentCountQty)
                   ' ItemViewForm stays Nothing because EditScan was turned off.
                   Assert.Null(main.MainMan.ItemViewForm)
               End Sub)
    End Sub

    <Fact>
    Public Sub CloseAppSavesCountAndMarksSessionClosed()
        Ui.Run(Sub()
                   Dim main As frmStartup = Ui.StartMainWindow()
                   main.MainMan.dbdata.CreateCount(7, "A1", False)
                   ' Count 7 must be saved in full and the session marked "Closed" by CloseApp
                   ' alone, before any exit.
                   main.MainMan.CloseApp()
                   Assert.Equal("Closed", File.ReadAllLines(options.ReadVar("SessionFile"))(0))
                   Assert.True(New SessionSummary(options.ReadVar("SavePointDir"), 7).Complete)
               End Sub)
    End Sub
End Class
