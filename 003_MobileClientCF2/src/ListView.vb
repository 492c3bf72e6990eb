' Shows the items of a count in a read-only grid bound to the shared dvDetails view, and lets the
' user filter, sort, open or mark the current row, and switch the auto add/discard options. The db
' object and the CountSessionClass given to the constructor hold all the state. Menu and key
' handlers change db's RecordFilter or Sort and then call UpdateUI, which rebinds the grid, moves
' the current row to db's current item, and refreshes the menu checks and title labels. The
' session's CurrentItemChanged and OptionsChanged events feed the same refresh path, and each
' entry point reposts itself with BeginInvoke when it is called off the UI thread. Option Compare
' Text makes every string comparison and string Select Case here case-insensitive.
Option Compare Text

Imports Microsoft.WindowsCE.Forms

Public Class ListView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised from the menu, from the E key, and from SetCurrentItemAsScanned when no row is
    ''' current, so a subscriber can run the item entry step.
    ''' </summary>
    Public Event enterSKU(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised only by KeyDownHandler, and the args carry no key data.
    ''' </summary>
    Public Event EnableScanner(ByVal sender As Object, ByVal e As EventArgs) 'this allows us to send an * character just like a real bar code

    Private _dbdata As db
    Public Property DbData() As db
        Get
            Return _dbdata
        End Get
        Set(ByVal Value As db)
            _dbdata = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning this WithEvents field, in New or through the Countsession setter, moves the
    ''' Handles binding for CurrentItemChanged to the new object. The OptionsChanged handler is
    ''' attached only in New.
    ''' </summary>
    Private WithEvents _countsession As CountSessionClass
    Public Property Countsession() As CountSessionClass
        Get
            Return _countsession
        End Get
        Set(ByVal Value As CountSessionClass)
            _countsession = Value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent runs before the fields are set, so no designer code sees _dbdata.
    ''' newCountSession must not be Nothing, because AddHandler dereferences it at once.
    ''' </summary>
    Public Sub New(ByVal newdbData As db, ByVal newCountSession As CountSessionClass)
        MyBase.New()
        Me.InitializeComponent()

        _dbdata = newdbData
        _countsession = newCountSession

        ' UpdateOptionsMenuItems marshals itself to the UI thread, so the session may raise
        ' OptionsChanged from any thread.
        AddHandler _countsession.OptionsChanged, AddressOf UpdateOptionsMenuItems
    End Sub

    ''' <summary>
    ''' A new current item in the session runs the full UpdateUI, so the highlighted grid row
    ''' follows it.
    ''' </summary>
    Private Sub CountSessionUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles _countsession.CurrentItemChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Refreshes only the labels, not the grid binding or the current row.
    ''' </summary>
    Private Sub ListView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        updateControls()
    End Sub

    ''' <summary>
    ''' Builds the title from db. For example, CountID "A1", RetailLocation "Store", 3 scanned of 10
    ''' gives "ID:A1 Loc:Store Scanned 3 of 10". A location of "None" (any case) drops the Loc part.
    ''' An empty CountID gives "No Count ID." and leaves lblFilter unchanged. Errors are logged and
    ''' not rethrown.
    ''' </summary>
    Private Sub updateControls()
        If Me.InvokeRequired Then
            Me.BeginInvoke(New deleUpdateUI(AddressOf updateControls))
        Else
            Dim strTitle2 As String
            Try
                strTitle2 = ""
                If _dbdata Is Nothing Then
                    strTitle2 = "..."
                Else
                    If _dbdata.CountID.Length > 0 Then
                        strTitle2 += "ID:" & _dbdata.CountID
                        If _dbdata.RetailLocation <> "None" Then
                            If strTitle2.Length > 0 Then strTitle2 += " "
                            strTitle2 += "Loc:" & _dbdata.RetailLocation
                        End If
                        If strTitle2.Length > 0 Then strTitle2 += " "
                        strTitle2 += "Scanned " & _dbdata.ItemsScanned & " of " & _dbdata.ItemCount

                        ' For example, filter "Scanned" and sort "Desc" give "Scanned by Desc".
                        lblFilter.Text = _dbdata.RecordFilter & " by " & _dbdata.Sort
                    Else
                        strTitle2 = "No Count ID."
                    End If
                End If

                lblTitle2.Text = strTitle2
                ' This overwrites any text set by updateStatus, so that text lasts only until the
                ' next refresh.
                lblSessionStatus.Text = Me.Countsession.LastScanResult
            Catch ex As Exception
                audit.Write("Error updating title: " & ex.Message)
            End Try
        End If
    End Sub

    Public Sub form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        SetupForm()

    End Sub

    ''' <summary>
    ''' Binding errors are caught here so the labels still refresh after a failed bind.
    ''' </summary>
    Public Sub SetupForm()

        MinimizeBox = False
        MaximizeBox = False
        ControlBox = False

        WindowState = FormWindowState.Maximized

        Try
            SetGridDataSourcetoDetailView()
        Catch ex As Exception
            audit.Write("Listview grid init error:" & ex.Message)
        End Try

        updateControls()
    End Sub

    ''' <summary>
    ''' Uses the synchronous Invoke, unlike the other marshalled methods, so a caller on another
    ''' thread waits until the grid is unbound.
    ''' </summary>
    Public Sub clearGrid()

        If Me.InvokeRequired Then
            Me.Invoke(New deleUpdateUI(AddressOf clearGrid))
        Else
            If Not DataGrid1 Is Nothing Then
                DataGrid1.DataSource = Nothing
                DataGrid1.Refresh()
            End If
        End If

    End Sub


#Region "Updating the Window"
    ''' <summary>
    ''' SyncGridRowToDbData is also posted through this delegate by relaxed conversion, and its
    ''' return value is dropped.
    ''' </summary>
    Delegate Sub deleUpdateUI()             'delegate so other threads can signal you to update the display
    Delegate Sub deleUpdateStatus(ByVal strStatus As String)

    Public Sub updateStatus(ByVal strStatus As String)
        If Me.InvokeRequired Then
            ' The single status string travels as the only element of the argument array.
            Me.BeginInvoke(New deleUpdateStatus(AddressOf updateStatus), New Object() {strStatus})
        Else
            lblSessionStatus.Text = strStatus
        End If
    End Sub

    ''' <summary>
    ''' Order matters. The rebind comes first so the row lookup searches the current filter and
    ''' sort, and the menus and labels follow the new row. On the UI thread SyncGridRowToDbData
    ''' returns False only after an exception, and then the menus and labels are not refreshed.
    ''' </summary>
    Public Sub UpdateUI()

        If Me.InvokeRequired Then
            Me.BeginInvoke(New deleUpdateUI(AddressOf UpdateUI))
        Else
            ' Did we displaying the correct dataview in the grid, or has that view been reset?
            SetGridDataSourcetoDetailView()

            If SyncGridRowToDbData() = True Then

                ' Set the menus checked properties.
                setMenuChecked()

                'update the text at the top of the screen
                updateControls()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Requires _dbdata to be set. With ItemCount 0, the item, show and sort menus are disabled. A
    ''' Sort value outside the three names leaves every sort item unchecked, and an empty
    ''' RecordFilter counts as All.
    ''' </summary>
    Private Sub setMenuChecked()
        ' show items menu
        muiCurrentItem.Enabled = (_dbdata.ItemCount > 0)
        muiViewCurrentItem.Enabled = (_dbdata.ItemCount > 0)
        muiScanCurrentItem.Enabled = (_dbdata.ItemCount > 0)
        muiShowItems.Enabled = (_dbdata.ItemCount > 0)
        muiSortBy.Enabled = (_dbdata.ItemCount > 0)

        muiItemNumber.Checked = _dbdata.Sort = "ItemNumber"
        muiDescription.Checked = _dbdata.Sort = "Desc"
        muiScanOrder.Checked = _dbdata.Sort = "ScanSeq"

        muiAll.Checked = _dbdata.RecordFilter = "All" Or _dbdata.RecordFilter = ""
        muiScanned.Checked = _dbdata.RecordFilter = "Scanned"
        muiNotScanned.Checked = _dbdata.RecordFilter = "NoScan"
        muiVariance.Checked = _dbdata.RecordFilter = "Variance"

        UpdateOptionsMenuItems()

        ' With no table style, the grid shows every column of the bound view.
        muiViewAllFields.Checked = DataGrid1.TableStyles.Count = 0

    End Sub

#End Region

    ''' <summary>
    ''' AutoMode off unchecks both items. AutoMode on checks Always Add if AddWhenInAuto is True,
    ''' otherwise Always Discard, so at most one is checked.
    ''' </summary>
    Public Sub UpdateOptionsMenuItems()
        If Me.InvokeRequired Then
            Me.BeginInvoke(New deleUpdateUI(AddressOf UpdateOptionsMenuItems))
        Else
            muiAlwaysAdd.Checked = _countsession.AutoMode And _countsession.AddWhenInAuto
            muiAlwaysDiscard.Checked = _countsession.AutoMode And Not _countsession.AddWhenInAuto
        End If
    End Sub

#Region "Setup the datagrid."

    ''' <summary>
    ''' With _dbdata Nothing the grid is left unbound, and that gives SetGridtableStyle an empty
    ''' style list.
    ''' </summary>
    Private Sub SetGridDataSourcetoDetailView()
        ' Bind the master view to the grid.

        Try
            If DataGrid1 Is Nothing Then
                audit.Write("Modify reference to datagrid1 in Listview.load, dg1 is nothing")
            Else
                If Not _dbdata Is Nothing Then

                    ' The grid follows whatever filter and sort dvDetails currently holds.
                    ' Filterby and SortBy only set db properties and then rebind. It is bound to the
                    ' view itself: under Mono a BindingSource drops the view's filter and names the
                    ' list "DataRowView", so the "Detail" table style would not apply.
                    DataGrid1.DataSource = _dbdata.dvDetails

                    ' The style is reapplied on every rebind, so any later UpdateUI brings back
                    ' the styled columns after a switch to all fields.
                    SetGridtableStyle()
                Else
                    DataGrid1.DataSource = Nothing
                End If
            End If
        Catch ex As Exception
            ReportError("Error: SetGridDataSource " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing first keeps exactly one "Detail" style. With no data source the grid ends with no
    ''' styles, which setMenuChecked shows as all fields.
    ''' </summary>
    Private Sub SetGridtableStyle()
        DataGrid1.TableStyles.Clear()

        'The next line controls whether the table style is set on the datagrid.
        If Not DataGrid1.DataSource Is Nothing Then
            ' This style takes effect only when the bound view's list name is "Detail".
            DataGrid1.TableStyles.Add(GetGridtableStyle("Detail"))
        End If
    End Sub

    ''' <summary>
    ''' Requires _dbdata to be set, because it rebinds dvDetails directly.
    ''' </summary>
    Private Sub ClearGridtableStyle()
        DataGrid1.TableStyles.Clear()
        ' The same dvDetails view as SetGridDataSourcetoDetailView, so the filter and sort still
        ' apply. It is unbound first: Mono's grid keeps its styled columns when the same view is
        ' bound again.
        DataGrid1.DataSource = Nothing
        DataGrid1.DataSource = _dbdata.dvDetails
    End Sub

    ''' <summary>
    ''' Receive mode gives five columns: SKU, Recvd, Description, Shipped, ScanOrder. Count mode
    ''' gives seven: SKU, QTY, Description, Min, Max, ScanOrder, Orig.QTY. Any other table name
    ''' shows a message and returns a style with that mapping name and no columns.
    ''' </summary>
    Public Function GetGridtableStyle(ByVal tablename As String) As DataGridTableStyle
        Dim tStyle As New DataGridTableStyle
        tStyle.MappingName = tablename
        ' The list only displays the count: its cells are not edited.
        tStyle.ReadOnly = True


        Dim columnStyle As DataGridTextBoxColumn
        Select Case tablename
            Case "Detail"
                columnStyle = New DataGridTextBoxColumn()
                columnStyle.MappingName = "ItemNumber"
                columnStyle.HeaderText = "SKU"
                columnStyle.Width = 60
                tStyle.GridColumnStyles.Add(columnStyle)

                columnStyle = New DataGridTextBoxColumn()
                columnStyle.MappingName = "Count"
                ' Only the header changes; both modes show the same Count field.
                If _dbdata.ReceiveMode Then
                    columnStyle.HeaderText = "Recvd"
                Else
                    columnStyle.HeaderText = "QTY"
                End If

                columnStyle.Width = 32
                tStyle.GridColumnStyles.Add(columnStyle)

                columnStyle = New DataGridTextBoxColumn()
                columnStyle.MappingName = "Desc"
                columnStyle.HeaderText = "Description"
                columnStyle.Width = 140
                tStyle.GridColumnStyles.Add(columnStyle)

                ' The MinOrder field appears as "Shipped" in receive mode and as "Min" otherwise.
                If _dbdata.ReceiveMode Then
                    columnStyle = New DataGridTextBoxColumn()
                    columnStyle.MappingName = "MinOrder"
                    columnStyle.HeaderText = "Shipped"
                    columnStyle.Width = 35
                    tStyle.GridColumnStyles.Add(columnStyle)
                Else
                    columnStyle = New DataGridTextBoxColumn()
                    columnStyle.MappingName = "MinOrder"
                    columnStyle.HeaderText = "Min"
                    columnStyle.Width = 35
                    tStyle.GridColumnStyles.Add(columnStyle)

                    columnStyle = New DataGridTextBoxColumn()
                    columnStyle.MappingName = "Max"
                    columnStyle.HeaderText = "Max"
                    columnStyle.Width = 35
                    tStyle.GridColumnStyles.Add(columnStyle)
                End If

                columnStyle = New DataGridTextBoxColumn()
                columnStyle.MappingName = "ScanSeq"
                columnStyle.HeaderText = "ScanOrder"
                columnStyle.Width = 35
                tStyle.GridColumnStyles.Add(columnStyle)

                If Not _dbdata.ReceiveMode Then
                    columnStyle = New DataGridTextBoxColumn()
                    columnStyle.MappingName = "OriginalCount"
                    columnStyle.HeaderText = "Orig.QTY"
                    columnStyle.Width = 35
                    tStyle.GridColumnStyles.Add(columnStyle)
                End If

            Case Else
                MsgBox("Unable to create table style for " & tablename)
        End Select

        Return tStyle
    End Function

#End Region

#Region "Menu Items"

    ''' <summary>
    ''' Unbinding before Hide leaves the grid empty until UpdateUI or SetupForm binds it again.
    ''' </summary>
    Private Sub muiClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiClose.Click
        clearGrid()
        Me.Hide()
    End Sub

    Private Sub muiScanCurrentItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiScanCurrentItem.Click
        ' mark the current grid datarow as scanned.
        SetCurrentItemAsScanned()
    End Sub

    ''' <summary>
    ''' Finds the row of db's current item by the key named in Sort: item number, description or
    ''' scan sequence. DataView.Find searches the view's own sort key, so this needs dvDetails
    ''' sorted by the same field. If the item is not found, for example because the filter hides it,
    ''' or Sort is unknown, the first row is selected when any exist, and the result is still True.
    ''' Off the UI thread it posts itself and returns False.
    ''' </summary>
    Private Function SyncGridRowToDbData() As Boolean

        SyncGridRowToDbData = False

        If Me.InvokeRequired Then
            Me.BeginInvoke(New deleUpdateUI(AddressOf SyncGridRowToDbData))
        Else
            Try
                Dim intGridRow As Integer

                intGridRow = -1
                Select Case _dbdata.Sort

                    Case "ItemNumber"
                        intGridRow = _dbdata.dvDetails.Find(_dbdata.CurrentItemNumber)

                    Case "Desc"
                        intGridRow = _dbdata.dvDetails.Find(_dbdata.CurrentDesc)

                    Case "ScanSeq"
                        intGridRow = _dbdata.dvDetails.Find(_dbdata.CurrentScanSeq)

                End Select


                ' Be sure not to reverse the current row to the same value - in this case it force changed the grid.
                If intGridRow >= 0 Then
                    ' DataGrid1 is bound to dvDetails, so an index returned by dvDetails.Find is
                    ' also the grid row index.
                    DataGrid1.CurrentRowIndex = intGridRow
                    SyncGridRowToDbData = True
                Else
                    ' Couldn't find the value..
                    If _dbdata.dvDetails.Count > 0 Then
                        DataGrid1.CurrentRowIndex = 0
                    End If
                    SyncGridRowToDbData = True
                End If
            Catch ex As Exception
                ReportError("SyncGrid Error: " & ex.Message)
            End Try
        End If
    End Function

    Private Sub muiAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiAll.Click
        Filterby("All")
    End Sub

    Private Sub muiScanned_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiScanned.Click
        Filterby("Scanned")
    End Sub

    Private Sub muiNotScanned_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiNotScanned.Click
        Filterby("NoScan")
    End Sub

    Private Sub MuiVariance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles muiVariance.Click
        Filterby("Variance")
    End Sub

    ''' <summary>
    ''' Sets the filter and then rebinds through UpdateUI. An exception at either step goes to
    ''' ReportError.
    ''' </summary>
    Private Sub Filterby(ByVal status As String)
        Try
            audit.Write("User choosing to filter by " & status)
            _dbdata.RecordFilter = status
            UpdateUI()
        Catch ex As Exception
            ReportError("Error: Filertby:" & ex.Message)
        End Try
    End Sub

    Private Sub muiItemNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles muiItemNumber.Click
        SortBy("ItemNumber")
    End Sub

    Private Sub muiDescription_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles muiDescription.Click
        SortBy("Desc")
    End Sub

    Private Sub muiScanOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles muiScanOrder.Click
        SortBy("ScanSeq")
    End Sub

    ''' <summary>
    ''' Normalizes aliases without regard to case. For example, "sku" becomes "ItemNumber",
    ''' "Description" becomes "Desc", and any unknown name falls back to "ItemNumber".
    ''' </summary>
    Private Sub SortBy(ByVal fieldname As String)
        Try
            audit.Write("User choosing to sort by " & fieldname)
            Select Case fieldname
                Case "ItemNumber", "SKU", "Sku-Num", "Item", "SkuNumber"
                    _dbdata.Sort = "ItemNumber"
                Case "Desc", "Description"
                    _dbdata.Sort = "Desc"
                Case "ScanSeq", "ScanOrder"
                    _dbdata.Sort = "ScanSeq"
                Case Else
                    _dbdata.Sort = "ItemNumber"
            End Select
            UpdateUI()
        Catch ex As Exception
            ReportError("Error SortBy:" & ex.Message)
        End Try
    End Sub

#End Region

#Region "(ListView) new validation"

    ''' <summary>
    ''' Does the same as the Enter key and the View menu item.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        'view current item
        audit.Write("User double clicked grid.")
        ViewCurrentGridItem()
    End Sub

    Private Sub muiEnterSKU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiEnterSKU.Click
        ' Raise an event telling the menu handler we need to enter an item.
        RaiseEvent enterSKU(Me, EventArgs.Empty)
    End Sub

    Private Sub MuiViewItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles muiViewCurrentItem.Click
        audit.Write("User choosing to view current grid item.")
        ViewCurrentGridItem()
        audit.Write("Itemnumber = " & _dbdata.CurrentItemNumber)
    End Sub

    ''' <summary>
    ''' Receives keys from ProcessCmdKey as well as from the grid, and switches on the key code
    ''' only, ignoring modifiers.
    ''' </summary>
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.S ' scan "S"
                    SetCurrentItemAsScanned()

                Case Keys.E ' Enter SKU/Description
                    'need to fire menu item enter sku
                    RaiseEvent enterSKU(Me, New EventArgs)
                Case Keys.Enter ' enter key
                    'view current item
                    audit.Write("User pressed enter on datagrid. Viewing current item.")
                    ViewCurrentGridItem()

                ' Cycles All to Scanned to NoScan to Variance to All. An empty or unknown filter
                ' goes to Scanned.
                Case Keys.F5 ' Alternate filter...
                    Select Case _dbdata.RecordFilter
                        Case "All"
                            Filterby("Scanned")
                        Case "Scanned"
                            Filterby("NoScan")
                        Case "NoScan"
                            Filterby("Variance")
                        Case "Variance"
                            Filterby("All")
                        Case Else
                            Filterby("Scanned")
                    End Select
            End Select


        Catch ex As Exception
            ReportError("Error Keydown:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Under Mono the grid's cell editor takes the keys, so the list's own keys are handed to
    ''' DataGrid1_KeyDown here, before the editor or the grid sees them.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As Keys) As Boolean
        ' Masking with KeyCode strips modifiers, so Shift+S is caught as well. Returning True
        ' stops these four keys from reaching any control on the form.
        Select Case keyData And Keys.KeyCode
            Case Keys.S, Keys.E, Keys.Enter, Keys.F5
                DataGrid1_KeyDown(DataGrid1, New KeyEventArgs(keyData))
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Finds the ItemNumber column and passes that cell's text to the session, which then changes
    ''' its current item.
    ''' </summary>
    Private Sub ViewCurrentGridItem()
        Dim columnindex As Integer

        columnindex = 0

        If DataGrid1.CurrentRowIndex >= 0 Then
            'Get the currently selected item's ItemNumber.
            If DataGrid1.TableStyles.Count > 0 Then
                With DataGrid1.TableStyles(0).GridColumnStyles
                    ' Looks up the column style by mapping name. Under the Detail style SKU is
                    ' first, so this gives 0.
                    columnindex = .IndexOf(.Item("ItemNumber"))
                End With
            Else
                ' Without a style the grid shows the view's columns, and this index assumes
                ' dtDetails has the same column order.
                columnindex = _dbdata.dtDetails.Columns.IndexOf(_dbdata.dtDetails.Columns("ItemNumber"))
            End If

            _countsession.SetCurrentItemByItem(DataGrid1.Item(Me.DataGrid1.CurrentRowIndex, columnindex).ToString)
        Else
            ReportError("No item to view.")
        End If

    End Sub

    ''' <summary>
    ''' Column 0 is the SKU column under the Detail style. With all fields shown, it is the first
    ''' table column.
    ''' </summary>
    Public Sub SetCurrentItemAsScanned()
        ' Not all versions of this product will support scanning (ie field sales).
        If DataGrid1.CurrentRowIndex >= 0 Then
            audit.Write("User setting current item as scanned.")
            ' The cell text goes through the session's barcode path with "user" as the source, as
            ' if it had been scanned.
            _countsession.NewBarCodeHandler(DataGrid1.Item(Me.DataGrid1.CurrentRowIndex, 0).ToString, "user")
            audit.Write("Item = " & _dbdata.CurrentItemNumber)
        Else
            RaiseEvent enterSKU(Me, New EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Unchecking turns AutoMode off but leaves AddWhenInAuto as it was. Checking sets add mode and
    ''' unchecks Discard. The discard handler below mirrors this.
    ''' </summary>
    Private Sub muiAlwaysAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiAlwaysAdd.Click
        muiAlwaysAdd.Checked = Not muiAlwaysAdd.Checked
        _countsession.AutoMode = muiAlwaysAdd.Checked
        If muiAlwaysAdd.Checked Then
            _countsession.AddWhenInAuto = True
            Me.muiAlwaysDiscard.Checked = False
        End If

    End Sub

    Private Sub muiAlwaysDiscard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiAlwaysDiscard.Click
        muiAlwaysDiscard.Checked = Not muiAlwaysDiscard.Checked
        _countsession.AutoMode = muiAlwaysDiscard.Checked
        If muiAlwaysDiscard.Checked Then
            _countsession.AddWhenInAuto = False
            Me.muiAlwaysAdd.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Toggles between the styled Detail columns and every field of the view.
    ''' </summary>
    Private Sub muiViewAllFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles muiViewAllFields.Click
        If DataGrid1.TableStyles.Count > 0 Then
            ClearGridtableStyle()
        Else
            SetGridtableStyle()
        End If
    End Sub

    ''' <summary>
    ''' A form-level handler that reacts only to the Print key code.
    ''' </summary>
    Private Sub KeyDownHandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Print Then
            ' a * was entered, raise an event so that form1 can emulate a barcode enter
            RaiseEvent EnableScanner(Me, New EventArgs)
        End If
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ' Acts on the session's current item, which may differ from the highlighted row until
        ' UpdateUI syncs them.
        _countsession.CurrentItemEditOrders()
    End Sub

#End Region

End Class
