Imports System.Reflection

''' <summary>
''' The program's screens driven as a user drives them: the unknown-item dialog, manual entry, the
''' list view's menus and keys, and the item view's keys and buttons.
''' </summary>
Public Class ScreenTests
    ''' <summary>The program as a user starts it, with a count of the given items (none scanned).</summary>
    Private Shared Function Start(ByVal ParamArray items() As String) As frmStartup
        ' The device-type prompt is answered No before the main window starts.
        Ui.Click("Unable to determine device type", "No")
        Dim main As frmStartup = Ui.StartMainWindow()
        ' Count 1 at location A1. Each item starts at count 0 with the description "Item " and its
        ' number.
        main.MainMan.dbdata.CreateCount(1, "A1", False)
        For Each item As String In items
            main.MainMan.dbdata.AddNewDetail(item, "Item " & item, 0)
        Next
        Return main
    End Function

    ''' <summary>The list view, opened from the main window's View Count.</summary>
    Private Shared Function OpenList(ByVal main As frmStartup) As ListView
        ' Goes through the real menu handler, so ListViewForm is whatever that handler opened.
        main.muiViewCount.PerformClick()
        Return main.MainMan.ListViewForm
    End Function

    ''' <summary>Clicks the menu item with that text, as a user picks it.</summary>
    Friend Shared Function Pick(ByVal menu As Menu, ByVal text As String) As Boolean
        ' Depth-first over the menu tree; the first item whose text matches exactly is clicked.
        ' Returns False when no item matches.
        For Each m As MenuItem In menu.MenuItems
            If m.Text = text Then m.PerformClick() : Return True
            ' MenuItem is itself a Menu, so submenus are searched before the next sibling.
            If Pick(m, text) Then Return True
        Next
        Return False
    End Function

    ''' <summary>The item numbers the grid shows, in its order.</summary>
    Friend Shared Function Shown(ByVal lv As ListView) As String
        ' The row count comes from the binding context, i.e. after filtering and sorting, not from
        ' the table. Column 0 holds the item number.
        Dim rows As Integer = lv.BindingContext(lv.DataGrid1.DataSource).Count
        Return String.Join(" ", Enumerable.Range(0, rows).Select(Function(i) lv.DataGrid1(i, 0)))
    End Function

    ''' <summary>Characters as the control receives them: each raises KeyPress.</summary>
    Private Shared Sub Press(ByVal c As Control, ByVal ParamArray keys() As Char)
        For Each k As Char In keys
            ' Calls the protected OnKeyPress through reflection, skipping the message loop and
            ' PreProcessMessage, unlike Type below.
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(k)})
        Next
    End Sub

    ''' <summary>
    ''' A typed key as the message loop hands it to the focused control: the key down, then its
    ''' character, each through the form's key processing (PreProcessMessage) first.
    ''' </summary>
    Private Shared Sub Type(ByVal f As Form, ByVal key As Keys, Optional ByVal ch As Char = Nothing)
        ' Sent to the focused control, or to the form itself when nothing has focus.
        Dim target As Control = Ui.AllControls(f).Where(Function(c) c.Focused).DefaultIfEmpty(f).First()
        ' &H100 is WM_KEYDOWN and &H102 WM_CHAR. The character is sent only when the key-down was
        ' not consumed, and never when ch is left as Nothing (Chr(0)).
        If Not Send(target, &H100, key) AndAlso ch <> Nothing Then Send(target, &H102, AscW(ch))
    End Sub

    Private Shared Function Send(ByVal c As Control, ByVal msg As Integer, ByVal wParam As Integer) As Boolean
        ' Reading c.Handle creates the control's window if it has none yet.
        Dim m As Message = Message.Create(c.Handle, msg, New IntPtr(wParam), IntPtr.Zero)
        ' True means the form or control consumed the key, so it never reaches WndProc.
        If c.PreProcessMessage(m) Then Return True
        ' WndProc is protected, hence the reflection.
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {m})
        Return False
    End Function

    Private Shared Function Row(ByVal main As frmStartup, ByVal item As String) As DataRow
        Return main.MainMan.dbdata.dtDetails.Rows.Find(item)
    End Function

    <Theory>
    <InlineData("Add", False)>
    <InlineData("Discard", False)>
    <InlineData("Add", True)>
    <InlineData("Discard", True)>
    Public Sub UnknownScanIsAnsweredInTheAddItemDialog(ByVal button As String, ByVal always As Boolean)
        Ui.Run(Sub()
                   Dim main As frmStartup = Start()
                   Dim dialogs As New HashSet(Of Form)
                   Ui.OnDialog(Function(f)
                                   If TypeOf f IsNot AddItem Then Return False
                                   ' A form already answered returns True without a second click.
                                   If Not dialogs.Add(f) Then Return True ' answered already, its click posted
                                   CType(f, AddItem).TextBoxDescription.Text = "Rake"
                                   CType(f, AddItem).chkAlways.Checked = always
                                   Return Ui.ClickButton(f, button)
                               End Function)
                   Dim session As CountSessionClass = main.MainMan.CountSession
                   session.NewBarCodeHandler("999", "")
                   ' Ticking "always" turns auto mode on with either button.
                   Assert.Equal(always, session.AutoMode)
                   ' AddWhenInAuto ends True only for "always" together with Add.
                   Assert.Equal(always AndAlso button = "Add", session.AddWhenInAuto)
                   ' "Always do this." answers the next unknown scan without the dialog.
                   session.NewBarCodeHandler("998", "")
                   ' With "always", the second unknown scan is answered without a dialog, so only
                   ' one form is seen.
                   Assert.Equal(If(always, 1, 2), dialogs.Count)
                   ' The ?. yields Nothing when the row is missing, which happens after Discard.
                   Assert.Equal(If(button = "Add", "Rake", Nothing), Row(main, "999")?("Desc"))
                   Assert.Equal(button = "Add", Row(main, "998") IsNot Nothing)
               End Sub)
    End Sub

    <Fact>
    Public Sub AddWithBlankBarcodeIsRefusedAndTheDialogStaysOpen()
        Ui.Run(Sub()
                   Dim main As frmStartup = Start()
                   Ui.Click("Cannot not add a blank item.", "OK")
                   Ui.OnDialog(Function(f)
                                   If TypeOf f IsNot AddItem Then Return False
                                   Dim a As AddItem = CType(f, AddItem)
                                   ' The first Add is tried with a blank barcode, which is
                                   ' refused. While the refusal box is the visible modal form,
                                   ' True is returned without clicking; after it closes, Discard
                                   ' ends the dialog.
                                   If a.txtBarcode.Text <> "" Then a.txtBarcode.Text = "" : Return Ui.ClickButton(f, "Add")
                                   ' Once the refusal is answered, the dialog still open is discarded.
                                   Return Application.OpenForms.Cast(Of Form).Any(Function(o) o IsNot f AndAlso o.Modal AndAlso o.Visible) OrElse Ui.ClickButton(f, "Discard")
                               End Function)
                   ' "999" is unknown in a count with no items, so the AddItem dialog opens.
                   main.MainMan.CountSession.NewBarCodeHandler("999", "")
                   Assert.Contains(Ui.Dialogs, Function(d) d.Contains("Cannot not add a blank item."))
                   ' Discard is the only outcome; no item was added.
                   Assert.Equal("Discarded BC 999", main.MainMan.CountSession.LastScanResult)
                   Assert.Equal(0, main.MainMan.dbdata.ItemCount)
               End Sub)
    End Sub

    ''' <summary>
    ''' An empty answer counts nothing and opens no view. EditScan No counts the item but opens no
    ''' item view.
    ''' </summary>
    <Theory>
    <InlineData("Menu", "1002", "Yes")>
    <InlineData("List", "1002", "No")>
    <InlineData("Menu", "", "Yes")>
    <InlineData("Item view", "1002", "Yes")>
    Public Sub ManualEntryCountsTheItemAndShowsIt(ByVal from As String, ByVal answer As String, ByVal editScan As String)
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   options.WriteVar("EditScan", editScan)
                   Dim main As frmStartup = Start("1001", "1002")
                   Ui.OnDialog(Function(f)
                                   If Not Ui.Shows(f, "Manual Entry") Then Return False
                                   Ui.AllControls(f).OfType(Of TextBox).First().Text = answer
                                   Return Ui.ClickButton(f, "OK")
                               End Function)
                   Select Case from
                       Case "List" : OpenList(main).muiEnterSKU.PerformClick()
                       Case "Menu" : main.muiEnterItem.PerformClick()
                       ' Scanning 1001 opens its item view at count 1. The "e" typed there must
                       ' raise Manual Entry, which the handler above answers.
                       Case Else
                           ' "e" typed in the item view's quantity box changes no figure.
                           Dim shown As ItemView = ViewScanned(main)
                           shown.txtQty.Focus()
                           Type(shown, Keys.E, "e"c)
                           Assert.Equal(1.0, CDbl(Row(main, "1001")("Count")))
                   End Select
                   Assert.Contains(Ui.Dialogs, Function(d) d.Contains("Manual Entry"))
                   Assert.Equal(If(answer = "", 0.0, 1.0), CDbl(Row(main, "1002")("Count")))
                   Dim view As ItemView = main.MainMan.ItemViewForm
                   ' The view must show the entered item, and only when something was entered and
                   ' EditScan is Yes.
                   Assert.Equal(answer <> "" AndAlso editScan = "Yes", view IsNot Nothing AndAlso view.Visible AndAlso view.lblItemNumber.Text = answer)
                   Assert.DoesNotContain(Ui.Dialogs, Function(d) d.StartsWith("unanswered"))
               End Sub)
    End Sub

    <Fact>
    Public Sub TypedF5CyclesTheFilterAndSMarksTheRowScanned()
        Ui.Run(Sub()
                   ' A new count with no items: F5 moves the filter with no message, and the item menus stay off.
                   Dim lv As ListView = OpenList(Start())
                   Dim dialogs As Integer = Ui.Dialogs.Count
                   ' One F5 moves from All to Scanned, shown as "Scanned by ItemNumber", without
                   ' any message.
                   Type(lv, Keys.F5)
                   Assert.Equal(dialogs, Ui.Dialogs.Count)
                   Assert.Equal("Scanned by ItemNumber", lv.lblFilter.Text)
                   Assert.False(lv.muiShowItems.Enabled)
               End Sub)
        Ui.Run(Sub()
                   Dim main As frmStartup = Start("1001", "1002")
                   Dim lv As ListView = OpenList(main)
                   Assert.Equal("ID:1 Loc:A1 Scanned 0 of 2", lv.lblTitle2.Text)
                   ' F5 cycles All, Scanned, Not Scanned, Variance and back, so the fourth press
                   ' leaves "All" in the data's RecordFilter.
                   For Each filter As String In {"Scanned", "Not Scanned", "Variance", "All"}
                       Type(lv, Keys.F5)
                       Assert.Equal(filter, {lv.muiAll, lv.muiScanned, lv.muiNotScanned, lv.muiVariance}.Single(Function(m) m.Checked).Text)
                   Next
                   Assert.Equal("All", main.MainMan.dbdata.RecordFilter)
                   ' Down moves the current row from 1001 to 1002, so "s" acts on 1002.
                   Type(lv, Keys.Down)
                   Type(lv, Keys.S, "s"c)
                   Assert.Equal(1.0, CDbl(Row(main, "1002")("Count")))
                   ' Under "All" both items stay shown after 1002 is scanned.
                   Assert.Equal("1001 1002", Shown(lv))
               End Sub)
    End Sub

    <Theory>
    <InlineData("View", False, "1002")>
    <InlineData("View", True, "1002")>
    <InlineData("Set as Scanned", False, "1002")>
    Public Sub CurrentItemMenusActOnTheGridsCurrentRow(ByVal menu As String, ByVal allFields As Boolean, ByVal item As String)
        Ui.Run(Sub()
                   ' Stored out of order: the grid shows 1001 1002 1003 by item number.
                   Dim main As frmStartup = Start("1003", "1001", "1002")
                   Dim lv As ListView = OpenList(main)
                   If allFields Then
                       ' All fields show the same sorted view, not the stored order: Desc second.
                       For Each styles As Integer In {0, 1, 0}
                           lv.muiViewAllFields.PerformClick()
                           Assert.Equal(styles, lv.DataGrid1.TableStyles.Count)
                       Next
                       Assert.Equal("1001 1002 1003", Shown(lv))
                       Assert.Equal("Item 1002", lv.DataGrid1(1, 1))
                   End If
                   ' Row 1 of the sorted grid is item 1002.
                   lv.DataGrid1.CurrentRowIndex = 1
                   Assert.True(Pick(lv.Menu, menu))
                   Assert.Equal(item, main.MainMan.dbdata.CurrentItemNumber)
                   ' View only shows the item (count 0); Set as Scanned sets its count to 1.
                   Assert.Equal(If(menu = "View", 0.0, 1.0), CDbl(Row(main, item)("Count")))
                   Assert.True(main.MainMan.ItemViewForm.Visible)
                   Assert.Equal(item, main.MainMan.ItemViewForm.lblItemNumber.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AlwaysAddAndAlwaysDiscardExcludeEachOther()
        Ui.Run(Sub()
                   Dim main As frmStartup = Start("1001")
                   Dim lv As ListView = OpenList(main)
                   Dim session As CountSessionClass = main.MainMan.CountSession
                   ' Joins AutoMode, AddWhenInAuto and the two menu checks, in that order, into
                   ' one string.
                   Dim state = Function() String.Join(" ", session.AutoMode, session.AddWhenInAuto, lv.muiAlwaysAdd.Checked, lv.muiAlwaysDiscard.Checked)
                   ' Unchecking one turns auto mode off and keeps its answer.
                   For Each click As String In {"Add: True True True False", "Discard: True False False True",
                                                "Add: True True True False", "Add: False True False False"}
                       ' Add turns auto adding on; Discard switches over and unchecks Add. Add a
                       ' third time switches back, and a fourth unticks it: auto mode goes off
                       ' while AddWhenInAuto stays True.
                       Pick(lv.Menu, "Always " & click.Split(":"c)(0) & " Unknown Items")
                       Assert.Equal(click.Split(":"c)(1).Trim(), state())
                   Next
               End Sub)
    End Sub

    ''' <summary>The item view of item 1001, shown by its first scan (count 1).</summary>
    Private Shared Function ViewScanned(ByVal main As frmStartup) As ItemView
        ' The first scan of 1001 gives count 1 and opens the item view.
        main.MainMan.CountSession.NewBarCodeHandler("1001", "")
        Return main.MainMan.ItemViewForm
    End Function

    <Theory>
    <InlineData(False, 5.5, 4, 9, "Updated")>
    <InlineData(True, 5.549, 0, 0, "Scanned")>
    Public Sub ItemViewKeysEditQuantityMinimumAndMaximum(ByVal receive As Boolean, ByVal qty As Double, ByVal min As Double, ByVal max As Double, ByVal status As String)
        Ui.Run(Sub()
                   Dim main As frmStartup = Start("1001")
                   main.MainMan.dbdata.ReceiveMode = receive
                   Dim view As ItemView = ViewScanned(main)
                   ' A first digit replaces, then digits append; a second dot is ignored; Tab and
                   ' space go to the next field, except in receiving, where Next stays.
                   Press(view, "5"c, "3"c, ChrW(8), "."c, "5"c, "."c, ChrW(9), "4"c, " "c, "9"c)
                   Dim d As db = main.MainMan.dbdata
                   ' Quantity: "5" replaces 1, "3" gives 53, backspace gives 5, then ".5" gives
                   ' 5.5, and the second "." is ignored. Counting moves on to Min 4 and Max 9. In
                   ' receiving, Tab and space do not move, so "4" and "9" append: 5.549, with Min
                   ' and Max still 0.
                   Assert.Equal({qty, min, max}, {d.CurrentCountQty, d.CurrentMin, d.CurrentMax})
                   Assert.Equal(status, d.CurrentStatus)
               End Sub)
    End Sub

    <Fact>
    Public Sub ItemViewButtonsStepZeroAndMoveToNextField()
        Ui.Run(Sub()
                   Dim main As frmStartup = Start("1001")
                   Dim view As ItemView = ViewScanned(main)
                   Dim d As db = main.MainMan.dbdata
                   ' Up from the scanned count of 1 gives 2.
                   view.cmdUP.PerformClick()
                   Assert.Equal(2.0, d.CurrentCountQty)
                   ' Zero, then down stops at 0.
                   view.cmdSet.PerformClick()
                   view.cmdDown.PerformClick()
                   Assert.Equal(0.0, d.CurrentCountQty)
                   Assert.Equal("Scanned", d.CurrentStatus)
                   ' Next moves the buttons on to the minimum.
                   view.cmdNext.PerformClick()
                   ' A minimum above the maximum raises the maximum to it.
                   view.cmdUP.PerformClick()
                   ' The minimum rises from 0 to 1, and the maximum, at 0, is raised to 1 with it.
                   Assert.Equal({1.0, 1}, {d.CurrentMin, d.CurrentMax})
                   view.cmdNext.PerformClick()
                   Assert.Equal("Maximum", view.cmdNext.Text)
                   view.cmdUP.PerformClick()
                   view.cmdUP.PerformClick()
                   view.cmdDown.PerformClick()
                   ' The maximum goes 1, 2, 3, then back to 2. Changing Min and Max turns the
                   ' status to "Updated".
                   Assert.Equal({0.0, 1, 2}, {d.CurrentCountQty, d.CurrentMin, d.CurrentMax})
                   Assert.Equal("Updated", d.CurrentStatus)
               End Sub)
    End Sub
End Class
