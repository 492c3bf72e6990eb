' Links a barcode scanner to the item tables of a db object for a counting or receiving session.
' Init chooses an Intermec, Honeywell or emulator scanner from stored options, asking the user
' when the device can't be told apart. Each scan reaches NewBarCodeHandler, is normalised, and
' goes to ProcessItem, which finds the row or offers to add it. ProcessItem then selects the row
' through db.TableIndex, updates its status, sequence and count, and raises CurrentItemChanged.
' While the scanner form is visible, scans skip all of this and are passed on raw. Option Compare
' Text makes every string "=" here case-insensitive, so "]c1" and "noscan" also match.
Option Compare Text
Public Class CountSessionClass
    ''' <summary>
    ''' Its NewBarcode event drives NewBarCodeHandler; Close sets it to Nothing, which unhooks that
    ''' handler.
    ''' </summary>
    Public WithEvents ScanManager As IMiniScan

    ''' <summary>
    ''' Kept equal to _scannerForm.Visible by ScannerFormVisibleChanged, so showing or hiding that
    ''' form is what switches raw forwarding on and off.
    ''' </summary>
    Private _dumbScannerMode As Boolean = False
    ''' <summary>
    ''' Holds the project's default ScannerForm instance; WithEvents lets this class follow its
    ''' VisibleChanged event.
    ''' </summary>
    Private WithEvents _scannerForm As ScannerForm = My.Forms.ScannerForm

    Private _showItemView As Boolean = True
    ''' <summary>
    ''' Count rules loaded by UpdateOptions and applied in SetCurrentItemAutoScanValues: an Equal
    ''' flag decides the first-scan count, and an AddOne flag adds 1 per scan.
    ''' </summary>
    Private _invScanEqual As Boolean = True
    Private _rcvScanEqual As Boolean = True
    Private _invScanAddOne As Boolean = True
    Private _rcvScanAddOne As Boolean = True
    Private _beepOnRescan As Boolean = True
    ''' <summary>
    ''' When set, ProcessItem retries an unmatched 12-character code starting with "4" in the
    ''' shorter form built by Format4000.
    ''' </summary>
    Private _reformat4000 As Boolean = True
    ''' <summary>
    ''' When set, Format4000 keeps the final digit instead of dropping it as a check digit.
    ''' </summary>
    Private _last4000DigitisNotCheck As Boolean = False
    Private _modeTestScanner As Boolean = False
    Private _ManualEnter As Boolean = False
    Private _itemsAdded As Boolean = False
    ''' <summary>
    ''' Together with _addWhenInAutoMode, lets AddItem answer for unknown scanned codes without
    ''' showing its dialog.
    ''' </summary>
    Private _autoMode As Boolean = False
    Private _addWhenInAutoMode As Boolean = False
    ''' <summary>
    ''' Text such as "First Scan, added one" or "Discarded BC 123", set on each processed scan.
    ''' </summary>
    Private _lastScanResult As String = ""
    Private _voiceQuantity As Boolean
    Public WithEvents BatteryLvl As Microsoft.WindowsMobile.Status.SystemState
    Private _dbData As db

    Public Event CurrentItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event OptionsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event LowBattery(ByVal sender As Object, ByVal e As ExtendedEventArgs)
    Public Event ScannerModeBarcode(ByVal barcode As String)
    Private _stripleadingZeroes As Boolean = False
    Public Property StripLeadingZeroes() As Boolean
        Get
            Return _stripleadingZeroes
        End Get
        Set(ByVal Value As Boolean)
            _stripleadingZeroes = Value
        End Set
    End Property
    Public Property VoiceQuantity() As Boolean
        Get
            Return _voiceQuantity
        End Get
        Set(ByVal Value As Boolean)
            _voiceQuantity = Value
        End Set
    End Property

    Public Property DBData() As db
        Get
            Return _dbData
        End Get
        Set(ByVal Value As db)
            _dbData = Value
        End Set
    End Property
    Public Property TestScanner() As Boolean
        Get
            Return _modeTestScanner
        End Get
        Set(ByVal Value As Boolean)
            _modeTestScanner = Value
        End Set
    End Property
    Public Property AutoMode() As Boolean
        Get
            Return _autoMode
        End Get
        Set(ByVal Value As Boolean)
            _autoMode = Value
        End Set
    End Property


    Public Property AddWhenInAuto() As Boolean
        Get
            Return _addWhenInAutoMode
        End Get
        Set(ByVal Value As Boolean)
            _addWhenInAutoMode = Value
        End Set
    End Property


    Public ReadOnly Property LastScanResult() As String
        Get
            Return _lastScanResult
        End Get
    End Property


    Public Delegate Sub deleUpdateUI()
    Public Delegate Sub deleUpdateUIBoolean(ByVal boolParam As Boolean)

    ''' <summary>
    ''' Init runs inside the constructor, so the options store must already be readable, and
    ''' creating a session may show message boxes.
    ''' </summary>
    Public Sub New(ByVal newData As db)
        _dbData = newData
        Init()

    End Sub
    ''' <summary>
    ''' Detection order: the ForceIntermecDevice option wins outright. Otherwise a non-empty
    ''' IntermecFile path that exists selects Intermec. A missing file tries Honeywell, and if its
    ''' constructor throws, the user is asked. An empty path shows a message and also ends in the
    ''' question. Battery monitoring starts only if none of this threw.
    ''' </summary>
    Public Sub Init()
        Dim isIntermec, FileExists As Boolean
        UpdateOptions()
        Try
            If options.Readboolean("ForceIntermecDevice") = True Then
                FileExists = True
                isIntermec = True
            Else
                Dim intermecFile As String
                intermecFile = options.ReadVar("IntermecFile")
                ' An empty name leaves isIntermec False, so control reaches SetScannerForAmbiguous
                ' below.
                If intermecFile.Length = 0 Then
                    MsgBox("Cannot read intermec file name.", MsgBoxStyle.OkOnly, Nothing)
                Else
                    FileExists = System.IO.File.Exists(intermecFile)
                    isIntermec = True
                End If
            End If

            If isIntermec Then
                If FileExists Then
                    ScanManager = New MiniScanIntermec()
                    ' A failure to enable is ignored and the Intermec object stays as ScanManager.
                    Try
                        ScanManager.ScannerEnable()
                    Catch ex As Exception
                    End Try
                Else
                    'It is intermec, but the file is not there, see if this is a honeywell
                    Try
                        ScanManager = New MiniScanHoneywell()
                    Catch ex As Exception
                        SetScannerForAmbiguous()

                    End Try
                End If
            Else
                SetScannerForAmbiguous()
            End If

            SetupBatteryMonitor()

        Catch ex As Exception
            MsgBox("Scanner init:" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' A Yes is saved, so later sessions go straight to Intermec. A No picks the emulator but saves
    ''' nothing, so the question comes back at the next Init.
    ''' </summary>
    Public Sub SetScannerForAmbiguous()
        ' The answer is stored under ForceIntermecDevice, the setting Init checks first.
        If MsgBox("Unable to determine device type. Is this an Intermec CK3?.", _
                     MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
            ScanManager = New MiniScanIntermec()
            options.WriteVar("ForceIntermecDevice", "Yes")
            Try
                ScanManager.ScannerEnable()
            Catch ex As Exception

            End Try
        Else
            ScanManager = New MiniScanEmulator()
        End If

    End Sub
    ''' <summary>
    ''' Overwrites the field defaults and any values set through the StripLeadingZeroes and
    ''' VoiceQuantity properties with the stored options.
    ''' </summary>
    Public Sub UpdateOptions()
        _showItemView = options.Readboolean("EditScan")
        _invScanAddOne = options.Readboolean("InvScanAdd1")
        _rcvScanAddOne = options.Readboolean("RcvScanAdd1")
        _invScanEqual = options.Readboolean("InvEqual")
        _rcvScanEqual = options.Readboolean("RcvEqual")
        _beepOnRescan = options.Readboolean("BeepOnRescan")
        _voiceQuantity = options.Readboolean("VoiceQuantity")
        _stripleadingZeroes = options.Readboolean("StripLeadingZeroes")
        _reformat4000 = options.Readboolean("ConvertInhousetoItem")
        _last4000DigitisNotCheck = options.Readboolean("InhouseNoCheckDigit")
    End Sub
    ''' <summary>
    ''' Worked example: "]C10012345678905" loses its prefix to give "0012345678905". That has 13
    ''' characters and a leading zero, so it becomes "012345678905" before ProcessItem. Errors give
    ''' the bad sound and a reported message, not an exception.
    ''' </summary>
    Public Sub NewBarCodeHandler(ByVal barcode As String, ByVal symbologyID As String) Handles ScanManager.NewBarcode
        Dim stringChanged, barcodeIsDataCollectionPrefix As Boolean

        stringChanged = False
        barcodeIsDataCollectionPrefix = False
        Try
            ' While the host's scanner form shows, each scan goes to the host and its list as read.
            If _dumbScannerMode Then
                RaiseEvent ScannerModeBarcode(barcode)
                _scannerForm.AddBarcode(barcode)
                Exit Sub
            End If

            ' The length test keeps Substring from throwing; a code of exactly "]C1" is passed on
            ' unchanged.
            If barcode.Length > 3 Then
                If barcode.Substring(0, 3) = "]C1" Then
                    barcode = barcode.Remove(0, 3)
                    barcodeIsDataCollectionPrefix = True
                    stringChanged = True
                End If
            End If
            ' Only one leading zero is removed from a 13-character code, giving 12 characters, the
            ' length ProcessItem treats as a UPC.
            If barcode.Length = 13 Then
                If barcode.Substring(0, 1) = "0" Then
                    barcode = barcode.Substring(1, 12)
                End If
            End If
            ProcessItem(barcode)
        Catch ex As Exception
            Soundplayer.bad()
            ReportError("Error trying to Process Scanned Item. Barcode " & barcode & ". err:" & ex.Message)
        End Try

    End Sub
    Private Sub ScannerFormVisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _scannerForm.VisibleChanged
        ' Its Close button hides it, which ends the mode.
        _dumbScannerMode = _scannerForm.Visible
    End Sub
    ''' <summary>
    ''' Drops zeros only until the first other character: "000120" gives "120", "000" gives "", and
    ''' an empty input gives "".
    ''' </summary>
    Public Function StripLeadingZeroesFromString(ByVal barcode As String) As String
        Dim outString As String
        outString = ""

        Dim i As Integer
        Dim atStart As Boolean

        atStart = True
        For i = 0 To barcode.Length - 1
            If barcode(i) = "0" And atStart Then
                'do nothing
            Else
                atStart = False
                outString += CStr(barcode(i))
            End If
        Next
        Return outString
    End Function
    ''' <summary>
    ''' Example with a check digit: "400001234567" loses its first character to give "00001234567",
    ''' then its last to give "0000123456", then its leading zeros to give "123456". With
    ''' _last4000DigitisNotCheck the result is "1234567". The input must be non-empty, and an
    ''' all-zero body returns "".
    ''' </summary>
    Public Function Format4000(ByVal barcode As String) As String
        'remove starting 4 and last check digit
        barcode = barcode.Remove(0, 1)
        If _last4000DigitisNotCheck Then

        Else
            barcode = barcode.Remove(barcode.Length - 1, 1)
        End If
        'remove leading zeroes
        If barcode.StartsWith("0") Then
            Dim leadingCt As Integer = 0
            Dim c As Char
            For Each c In barcode.ToCharArray
                If c = "0" Then
                    leadingCt += 1
                Else
                    Exit For
                End If
            Next
            barcode = barcode.Remove(0, leadingCt)
        End If

        Return barcode
    End Function
    ''' <summary>
    ''' Lookup order is: the code as scanned, then (with ConvertInhousetoItem) the in-house form for
    ''' 12-character codes starting with 4, then the zero-stripped form for codes of 11 or fewer
    ''' characters. An unmatched code goes to AddItem in the form it has at that point, so a
    ''' stripped code is added stripped, but a 12-character code is never added in its reformatted
    ''' form.
    ''' </summary>
    Public Sub ProcessItem(ByVal barcode As String)
        Dim index As Integer = -1
        Try
            index = GetIndexByBarCodeOrItem(barcode)
            If index = -1 Then
                'if not found, some items have 4 at the start of instead of UPC
                'watch for this case
                If barcode.Length = 12 Then
                    ' For example, "400001234567" is also looked up as "123456" by item number,
                    ' since that form is 11 characters or shorter.
                    If _reformat4000 AndAlso barcode.StartsWith("4") Then
                        Dim reformatedbarcode As String
                        reformatedbarcode = Format4000(barcode)
                        index = GetIndexByBarCodeOrItem(reformatedbarcode)
                    End If
                ElseIf barcode.Length <= 11 AndAlso _stripleadingZeroes Then
                    barcode = StripLeadingZeroesFromString(barcode)

                End If
                ' For a stripped code this looks up the new form. For a 12-character code the
                ' in-house form missed, it repeats the first lookup.
                If index = -1 Then
                    index = GetIndexByBarCodeOrItem(barcode)
                End If
            End If

            If index < 0 Then
                ' A successful add is found again by the code as passed here; the new row starts
                ' with a count of 1.
                If AddItem(barcode, True) Then
                    index = GetIndexByBarCodeOrItem(barcode)
                Else
                    _lastScanResult = "Discarded BC " & barcode
                End If
            End If

            If (index >= 0) Then
                ' Must come before SetCurrentItemAutoScanValues and the voice call, which read the
                ' row that TableIndex selects.
                _dbData.TableIndex = index
                SetCurrentItemAutoScanValues()
                If VoiceQuantity Then Soundplayer.VoiceNumberBackground(_dbData.CurrentCountQty)


                If _dbData.ReceiveMode Then
                    ' In receive mode, a CurrentOrders length over 1 sounds an alert and opens the
                    ' modal order list before CurrentItemChanged is raised.
                    If _dbData.CurrentOrders.Length > 1 Then
                        Soundplayer.Alert()
                        ShowSpecialOrders()
                    End If
                End If
                RaiseEvent CurrentItemChanged(Me, New System.EventArgs)
            End If

        Catch ex As Exception
            Soundplayer.bad()
            ReportError("Error trying to Process Item. Barcode " & barcode & ". err:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rows.Find needs a primary key on dtDetails; an unmatched number gives Nothing, and IndexOf
    ''' then yields -1.
    ''' </summary>
    Public Function GetIndexFromItemNumber(ByVal ItemNumber As String) As Integer
        Dim dr As Data.DataRow
        dr = DBData.dtDetails.Rows.Find(ItemNumber)
        Return DBData.dtDetails.Rows.IndexOf(dr)
    End Function
    ''' <summary>
    ''' dtBarcodes is keyed by barcode and points to an item number, so the result is the item's
    ''' position in dtDetails, not in dtBarcodes.
    ''' </summary>
    Public Function GetIndexByUPC(ByVal upc As String) As Integer
        Dim index As Integer
        index = DBData.dtBarcodes.Rows.IndexOf(DBData.dtBarcodes.Rows.Find(upc))
        If index >= 0 Then
            'the index will be the barcodes index, not the detail index, so
            'go table index by the item number from this row
            Dim num As String = DBData.dtBarcodes.Rows(index)("itemnumber")
            Return DBData.dtDetails.Rows.IndexOf(DBData.dtDetails.Rows.Find(num))
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Only codes longer than 11 characters are tried as UPCs; "12345" goes straight to the
    ''' item-number lookup, while a 12-character code tries UPC first and then item number.
    ''' </summary>
    Public Function GetIndexByBarCodeOrItem(ByVal barCode As String) As Integer
        Dim TabIndex As Integer = -1
        If barCode.Length > 11 Then
            TabIndex = GetIndexByUPC(barCode)
        End If
        If TabIndex < 0 Then
            'not found by upc, try item
            TabIndex = GetIndexFromItemNumber(barCode)
        End If
        Return TabIndex
    End Function
    ''' <summary>
    ''' A MiniScan device is turned off while the modal view is open. It is turned back on
    ''' afterwards even if filling the view failed, because the re-enable sits outside the Try.
    ''' </summary>
    Public Sub ShowSpecialOrders()
        Dim st As String
        If ScanManager.DeviceType = MiniScanDevices.MiniScan Then
            ScanManager.ScannerDisable()
        End If
        Try
            Dim l As New List(Of String)
            l.AddRange(_dbData.CurrentOrderList)
            SpecialOrderView.lblItemNumber.Text = _dbData.CurrentItemNumber
            SpecialOrderView.lblDesc.Text = _dbData.CurrentDesc
            SpecialOrderView.lstOrders.Items.Clear()
            For Each st In l
                SpecialOrderView.lstOrders.Items.Add(st)
            Next
            SpecialOrderView.ShowDialog()

        Catch ex As Exception
            audit.Write("Show special orders error:" & ex.Message)
            MsgBox("Error: Show Special Orders:" & ex.Message)
        End Try
        If ScanManager.DeviceType = MiniScanDevices.MiniScan Then
            Try
                ScanManager.ScannerEnable()
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Example: on a first receive scan with RcvEqual and 6 ordered, the status becomes "Scanned"
    ''' and the count becomes 6. On a first inventory scan without InvEqual but with InvScanAdd1,
    ''' the count is reset to 0 and then becomes 1. On a rescan with AddOne, a count of 3 becomes 4
    ''' and the result reads "Rescan, added one".
    ''' </summary>
    Private Sub SetCurrentItemAutoScanValues()

        Dim curStatus As String

        curStatus = _dbData.CurrentStatus
        If curStatus = "NoScan" Then
            _dbData.CurrentRow("Status") = "Scanned"
            ' "0000" marks a row with no sequence yet; a NextScanSeq of 7 is stored as "0007", and
            ' a row that has one keeps it.
            If _dbData.CurrentRow("ScanSeq").ToString = "0000" Then
                _dbData.CurrentRow("ScanSeq") = _dbData.NextScanSeq.ToString.PadLeft(4, "0"c)
            End If
            _lastScanResult = "First Scan"
            If _dbData.ReceiveMode Then
                If _rcvScanEqual = True Then
                    _dbData.CurrentCountQty = _dbData.CurrentOrder
                ElseIf _rcvScanAddOne = True Then
                    _dbData.CurrentCountQty += 1
                    _lastScanResult += ", added one"
                End If
            Else
                If _invScanEqual = True Then
                    'This is handled in the scan routine, always sets it to 1
                Else
                    _dbData.CurrentCountQty = 0
                    If _invScanAddOne = True Then
                        _dbData.CurrentCountQty += 1
                        _lastScanResult += ", added one"
                    End If
                End If
            End If
        Else
            _lastScanResult = "Rescan"
            If _dbData.ReceiveMode Then
                If _rcvScanAddOne = True Then
                    _dbData.CurrentCountQty += 1
                    _lastScanResult += ", added one"
                End If
            Else

                If _invScanAddOne = True Then
                    _dbData.CurrentCountQty += 1
                    _lastScanResult += ", added one"
                End If
            End If
            If _beepOnRescan Then
                Soundplayer.Alert()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Looks up by item number only and, unlike ProcessItem, leaves status and count untouched.
    ''' </summary>
    Public Function SetCurrentItemByItem(ByVal ItemNumber As String) As Boolean
        Dim foundItem As Boolean = False
        Dim index As Integer
        index = GetIndexFromItemNumber(ItemNumber)
        If (index >= 0) Then
            _dbData.TableIndex = index
            RaiseEvent CurrentItemChanged(Me, New System.EventArgs)
            foundItem = True
        End If
        Return foundItem


    End Function
    ''' <summary>
    ''' For a scan in auto mode, AddWhenInAuto decides without a dialog and the description stays
    ''' empty. Otherwise the dialog lets the user confirm, edit the code and give a description.
    ''' Changing its checkbox, which shows only for scans, switches AutoMode, raises OptionsChanged
    ''' and stores this confirmation as the answer for later auto-mode scans. Returns False when
    ''' declined or when AddNewDetail fails.
    ''' </summary>
    Private Function AddItem(ByVal itemnumber As String, ByVal ScanEvent As Boolean) As Boolean
        Dim added As Boolean = False
        Dim description As String = ""
        Try
            Dim doadd As Boolean = False
            'disable scanner while adding
            If ScanManager.DeviceType = MiniScanDevices.MiniScan Then
                Try
                    ScanManager.ScannerDisable()
                Catch ex As Exception
                    audit.Write("Scanner disable error" & ex.Message)
                    If Not (ex.InnerException Is Nothing) Then
                        audit.Write("Inner:" & ex.InnerException.Message)
                    End If
                End Try
            End If
            Try
                If AutoMode And ScanEvent Then
                    doadd = AddWhenInAuto
                Else
                    Soundplayer.Alert()
                    Dim f As New AddItem

                    With f
                        .txtBarcode.Text = itemnumber
                        .chkAlways.Checked = AutoMode
                        .chkAlways.Visible = ScanEvent
                        .ShowDialog()
                        doadd = .AddItemConfirmed
                        itemnumber = .txtBarcode.Text
                        description = .TextBoxDescription.Text
                        If ScanEvent Then
                            If AutoMode <> .chkAlways.Checked Then
                                AutoMode = .chkAlways.Checked
                                RaiseEvent OptionsChanged(Me, EventArgs.Empty)
                                If AddWhenInAuto <> .AddItemConfirmed Then
                                    AddWhenInAuto = .AddItemConfirmed
                                End If
                            End If
                        End If
                    End With
                End If
                If doadd Then
                    added = _dbData.AddNewDetail(itemnumber, description, 1)
                    If Not added Then
                        Soundplayer.bad()
                        ReportError("Failed to add this item.")
                    End If
                End If


            Catch ex As Exception
                audit.Write("Add item error:" & ex.Message)
            End Try
            'reenable scanner
            If ScanManager.DeviceType = MiniScanDevices.MiniScan Then
                Try
                    ScanManager.ScannerEnable()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            MsgBox("Add Item Error:" & ex.Message)
        End Try
        Return added

    End Function
    Public Sub CurrentItemEditOrders()
        ' The current value is offered as the default; because InputBox returns an empty string on
        ' Cancel, cancelling stores an empty value.
        _dbData.CurrentRow("SpecialOrders") = InputBox("Orders", "Orders", _dbData.CurrentRow("SpecialOrders"))
    End Sub
    ''' <summary>
    ''' Any later call that reads ScanManager, such as AddItem or ShowSpecialOrders, needs a new
    ''' scanner assigned first.
    ''' </summary>
    Public Sub Close()
        ScanManager.DisposeScanner()
        ScanManager = Nothing
    End Sub

    Public Sub SetupBatteryMonitor()
        BatteryLvl = New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.PowerBatteryLifePercent)
        ' Changed tells only of later changes; until one comes the level is the one read now.
        _batteryLevel = BatteryLvl.CurrentValue
    End Sub
    ''' <summary>
    ''' Raised on every change of the battery percentage, not only at low levels; the level travels
    ''' as a string in ExtendedEventArgs.
    ''' </summary>
    Public Sub BatteryLevelChanged(ByVal sender As Object, ByVal e As Microsoft.WindowsMobile.Status.ChangeEventArgs) Handles BatteryLvl.Changed
        _batteryLevel = e.NewValue
        RaiseEvent LowBattery(Me, New ExtendedEventArgs("Battery level", _batteryLevel.ToString))
    End Sub
    Private _batteryLevel As Integer
    Public ReadOnly Property BatteryLevel() As Integer
        Get
            Return _batteryLevel
        End Get
    End Property
End Class
