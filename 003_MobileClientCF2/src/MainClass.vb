' Acts as the application's central coordinator. Initialize builds the data layer, then the count
' session, then the communications manager, and wires their events. Counts, progress, status and
' network changes are re-raised from this object to its own listeners. Barcodes that the session
' raises in scanner mode go straight to the communications manager's Send. The item and list view
' forms are created once and then reused. Options read here drive the sounds, whether the item
' view pops up on each current-item change, the record delay and the host connection. CloseApp
' undoes startup in a fixed order that ends with the audit log.
Option Compare Text

Public Class MainClass
    Public WithEvents CommDataMgr As CommDataManager
    Public WithEvents CountSession As CountSessionClass
    Public WithEvents dbdata As db
    Public WithEvents ItemViewForm As ItemView
    Public WithEvents ListViewForm As ListView
    Public IntermecDevice As Boolean = False

    Event UpdatedCount(ByVal sender As Object, ByVal ea As ExtendedEventArgs)
    Event Progress(ByVal sender As Object, ByVal pe As ProgressEventArgs)
    Event Status(ByVal sender As Object, ByVal ea As ExtendedEventArgs)
    Event NetworkCommunicationChange(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
    Event NetworkAvailableChange(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
    ''' <summary>
    ''' Set from the second string argument of the count session's LowBattery event.
    ''' </summary>
    Public BatteryLevel As Integer
    ''' <summary>
    ''' Mirrors the EditScan option and decides whether CurrentItemChangedHandler opens the item
    ''' view.
    ''' </summary>
    Dim _showItemView As Boolean
    Dim _voiceQuantity As Boolean

#Region "Start"
    ''' <summary>
    ''' Each stage has its own Try, so a failure is logged and shown but the later stages still run;
    ''' the return value is True whenever the method returns, even if a stage failed.
    ''' </summary>
    Public Function Initialize() As Boolean

        Dim blnReturn As Boolean = False

        Try
            init()
        Catch ex As Exception
            ReportError("Init Error:" + ex.Message)
        End Try

        Try
            audit.Write("Data class")
            dbdata = New db
            ' Handlers are attached before Init, so any newCount or progress event raised during
            ' Init is already relayed.
            AddHandler dbdata.newCount, AddressOf NewCount
            AddHandler dbdata.progress, AddressOf UpdateProgress
            dbdata.Init(Version)
        Catch ex As Exception
            audit.Write("DB Data error:" + ex.Message)
            MsgBox("DB Data error." + ex.Message)
        End Try

        Try
            ' The session is built on the data object, so it must come after dbdata is created.
            CountSession = New CountSessionClass(dbdata)
            AddHandler CountSession.CurrentItemChanged, AddressOf CurrentItemChangedHandler
            AddHandler CountSession.LowBattery, AddressOf LowBattery
            audit.Write("Count Session instantiated.")
        Catch ex As Exception
            audit.Write("Count Session error:" + ex.Message)
            MsgBox("New CountSession. Error:" + ex.Message)
        End Try

        ' UpdateOptions calls CountSession.UpdateOptions, so it has to run after the session
        ' exists.
        UpdateOptions()

        Try
            ' RecordDelay goes through CInt; a non-numeric value throws before construction and
            ' leaves CommDataMgr unset.
            CommDataMgr = New CommDataManager(CInt(options.ReadVar("RecordDelay")))
            AddHandler CommDataMgr.NetworkCommunicationChange, AddressOf NetworkCommunicationChangeHandler
            AddHandler CommDataMgr.NetworkAvailableChange, AddressOf NetworkAvailableChangeHandler
            AddHandler CommDataMgr.status, AddressOf UpdateStatus
            ' Barcodes the session raises in scanner mode are sent directly by the communications
            ' manager rather than passing through this class.
            AddHandler CountSession.ScannerModeBarcode, AddressOf CommDataMgr.Send
            audit.Write("CommdataMgr instantiated.")
            CommDataMgr.Dbdata = dbdata

        Catch ex As Exception
            audit.Write("New Commdata Error:" + ex.Message)
            MsgBox("New Commdata Error:" + ex.Message)
        End Try

        blnReturn = True

        Return blnReturn

    End Function


    Public Sub UpdateOptions()

        InitSounds()
        _showItemView = options.Readboolean("EditScan")

        CountSession.UpdateOptions()
    End Sub

#End Region

#Region "dataServices"
    ''' <summary>
    ''' Toggles the link. When it is connected, it sends BYE and returns False, since that branch
    ''' sets no value. Otherwise, a cradled device connects to the fixed PPP peer name on HostPort,
    ''' and an uncradled one goes through the IP selection dialog using HostName.
    ''' </summary>
    Public Function Connect() As Boolean
        Dim hp As HostPort = CommDataMgr.NetMan.hp

        Dim peerName As String = "PPP_Peer"
        Dim strHostName As String = options.ReadVar("HostName")
        Dim strHostPort As String = options.ReadVar("HostPort")

        If hp.Connected Then
            If hp.Connected = True Then
                audit.Write("User issuing goodbye.")
                CommDataMgr.Send("BYE")
            End If
        Else
            If CommDataMgr.NetMan.Cradled Then
                Return hp.connect(peerName, CInt(strHostPort))
            Else
                Return SelectAndConnect(hp, strHostName, CInt(strHostPort))
            End If
        End If
    End Function

    ''' <summary>
    ''' ShowDialog blocks until the dialog closes, and the result is whatever the dialog recorded as
    ''' its connection outcome.
    ''' </summary>
    Public Function SelectAndConnect(ByVal hp As HostPort, ByVal hostName As String, ByVal port As Integer) As Boolean
        Dim ipconnect As New IPSelectAndConnect(hp, hostname, port)
        ipconnect.ShowDialog()
        Return ipconnect.ConnectionSuccessful
    End Function

    ''' <summary>
    ''' Restores the last session and marks the status file Open, which CloseApp later sets to
    ''' Closed, then purges old sessions. The result is True unless loading or the status update
    ''' throws. A failure in the purge alone is only logged.
    ''' </summary>
    Public Function InitSession() As Boolean
        Dim blnReturn As Boolean = False
        Try
            'Load last session

            dbdata.LoadLastSession()
            'Mark previous session as active.
            Dim SessionStat As New SessionStatus(options.ReadVar("SessionFile"))
            SessionStat.SetSession("Open")

            'Delete files older than X days
            Try
                Dim n As Integer = Integer.Parse(options.ReadVar("KeepEditDays"))
                ' Accepted range is 1 to 369 days: 30 deletes sessions older than 30 days, while 0
                ' or 400 only shows a message and deletes nothing.
                If n > 0 And n < 370 Then
                    audit.Write(dbdata.ClearSessionsOlderThan(n) & " old files deleted.")
                Else
                    MsgBox("Invalid number of Keep Days")
                End If

            Catch ex As Exception
                audit.Write("Error deleting old files.")
            End Try

            blnReturn = True
        Catch ex As Exception
            audit.Write("Error in InitSession:" + ex.Message)
        End Try

        Return blnReturn
    End Function
#End Region

#Region "Events"
    Public Sub NewCount(ByVal sender As Object, ByVal ea As ExtendedEventArgs)
        RaiseEvent UpdatedCount(sender, ea)
    End Sub

    ''' <summary>
    ''' Re-enables the scanner for that one device type only; other types are left as they are.
    ''' </summary>
    Sub EnableScanner(ByVal sender As Object, ByVal e As System.EventArgs)
        If CountSession.ScanManager.DeviceType = MiniScanDevices.Intermec Then
            CountSession.ScanManager.ScannerEnable()
        End If
    End Sub

    ''' <summary>
    ''' For the MiniScan device type, the scanner is switched off while the input box is open and
    ''' switched back on afterwards, even when the entry failed; a failure to re-enable is ignored.
    ''' </summary>
    Sub EnterSku()
        If CountSession.ScanManager.DeviceType = MiniScanDevices.MiniScan Then
            CountSession.ScanManager.ScannerDisable()
        End If
        Try
            Dim SKU As String = ""

            SKU = InputBox("Enter an Item number:", "Manual Entry")
            audit.Write("Enter manual SKU '" + SKU + "'")
            ' Cancelling the input box yields an empty string, which is logged but not processed.
            If SKU.Length > 0 Then
                ' The typed number is handed to the session's barcode handler as if it had been
                ' scanned, with "item" as the symbology.
                CountSession.NewBarCodeHandler(SKU, "item")
            End If
        Catch ex As Exception
            audit.Write("Enter SKU error:" + ex.Message)
            MsgBox("Enter SKU Error:" + ex.Message)
        End Try
        If CountSession.ScanManager.DeviceType = MiniScanDevices.MiniScan Then
            Try
                CountSession.ScanManager.ScannerEnable()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Sub ListViewShow()
        Try
            ' The form is built and its events hooked only once; later calls just refresh it with
            ' SetupForm and show it, so handlers are never attached twice.
            If ListViewForm Is Nothing Then
                ListViewForm = New ListView(dbdata, CountSession)
                AddHandler ListViewForm.enterSKU, AddressOf EnterSku
                AddHandler ListViewForm.EnableScanner, AddressOf EnableScanner
            End If
            ListViewForm.SetupForm()
            ListViewForm.Show()
        Catch ex As Exception
            ReportError("Error trying to view count: " + ex.Message)
        End Try

    End Sub

    Sub CurrentItemChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
        If _showItemView Then
            ItemViewShow()
        End If
    End Sub

    Sub LowBattery(ByVal sender As Object, ByVal e As ExtendedEventArgs)
        ' The level arrives as text and is converted with CType, so non-numeric text throws back
        ' to whoever raised the event.
        BatteryLevel = CType(e.StringArg2, Integer)
    End Sub

    ''' <summary>
    ''' Lets ItemViewShow re-run itself on the form's thread.
    ''' </summary>
    Delegate Sub deleFormShow()
    Sub ItemViewShow()
        If ItemViewForm Is Nothing Then
            ItemViewForm = New ItemView(CountSession)
            AddHandler ItemViewForm.EnterSKU, AddressOf EnterSku
            AddHandler ItemViewForm.EnableScanner, AddressOf EnableScanner
        End If
        ' When called off the form's thread, the call is posted to that thread with BeginInvoke
        ' and runs again there, this time taking the Else branch.
        If ItemViewForm.InvokeRequired Then
            Dim showAgain As New deleFormShow(AddressOf ItemViewShow)
            ItemViewForm.BeginInvoke(showAgain)
        Else
            With ItemViewForm
                .DisplayFields()
                .Show()
                ' Show does not raise a form that is already visible, under the list view.
                .BringToFront()
                ' Processes pending messages so that the form is painted before control returns.
                Application.DoEvents()
            End With
        End If
    End Sub
#End Region

#Region "from form1"

    Sub CreateNewSession()
        Try
            If CreateCount() Then
                ListViewShow()
            End If
        Catch ex As Exception
            MsgBox("error creating count." + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Pre-fills the dialog with the defaults 9999 and A1. CInt on non-numeric count ID text
    ''' throws, which is reported, and the method then returns False.
    ''' </summary>
    Function CreateCount() As Boolean
        Dim blnReturn As Boolean = False

        Try
            Dim frmNewCount As NewCount

            Dim intNewCountID As Integer = 9999
            Dim strNewCountRetailLocation As String = "A1"
            Dim blnNewOnHand As Boolean = False
            frmNewCount = New NewCount
            With frmNewCount
                .txtCountID.Text = CStr(intNewCountID)
                .txtRetailLocation.Text = strNewCountRetailLocation
                .ShowDialog()

                If .OK Then
                    intNewCountID = CInt(.txtCountID.Text)

                    strNewCountRetailLocation = .txtRetailLocation.Text
                    ' The on-hand flag is the inverse of the checkbox: checked gives False.
                    blnNewOnHand = Not .chkInventory.Checked
                    audit.Write("User creating count " & intNewCountID & " loc " & strNewCountRetailLocation)
                    blnReturn = dbdata.CreateCount(intNewCountID, strNewCountRetailLocation, blnNewOnHand)
                End If
            End With
        Catch ex As Exception
            ReportError("Error creating new count: " & ex.Message)
        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' Closes the socket first, saves only when a count ID is set, then closes the session and
    ''' marks the status Closed. The log closes last, so every earlier step can still be audited.
    ''' </summary>
    Sub CloseApp()
        audit.Write("User closing app.")
        If Not CommDataMgr Is Nothing AndAlso CommDataMgr.NetMan.hp.Connected Then
            audit.Write("Forcing socket connection closed.")
            CommDataMgr.Disconnect()
        End If

        If Not dbdata Is Nothing Then
            If dbdata.CountID.Length > 0 Then
                dbdata.CreateAllSavePoint()
            Else
                audit.Write("No Data to save, count ID is none.")
            End If
        Else
            audit.Write("No Data to save.")
        End If

        Try
            CountSession.Close()
        Catch ex As Exception
            audit.Write("Close count error:" + ex.Message)
            MsgBox("Close count error:" + ex.Message)
        End Try

        Dim sessionStat As New SessionStatus(options.ReadVar("SessionFile"))
        Try
            sessionStat.SetSession("Closed")
            audit.Write("Session marked closed.")
        Catch ex As Exception
            ' A throw from SetSession is treated as the status already being Closed; ForceSession
            ' then writes Closed regardless.
            audit.Write("Session was already closed when closing.")
            sessionStat.ForceSession("Closed")
            MsgBox("Session status mismatch.")
        End Try

        Try
            audit.Close()
        Catch ex As Exception

        End Try

    End Sub

    Sub EditOptionsShow()
        Dim frmEditOptions As EditOptions = New EditOptions
        frmEditOptions.ReadIntoFields()
        frmEditOptions.ShowDialog()
        ' ShowDialog blocks, so the options are re-read once the dialog closes, whether or not
        ' anything changed.
        UpdateOptions()
    End Sub

    Sub DisplaySupport()

        Try
            Help.DisplaySupportInfo()
            Help.Show()
        Catch ex As Exception
            MsgBox("Error:" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The date and time lines are always present. If any later read throws, the list ends with the
    ''' error after whatever lines were already added.
    ''' </summary>
    Function GetSupportInfo() As List(Of String)
        Dim os As New List(Of String)

        os.Add(Now.ToLongDateString)
        os.Add(Now.ToLongTimeString)
        os.Add(" ")

        Try
            os.Add("CP Version: " + dbdata.Version.ToString)
            os.Add("OS: " + Environment.OSVersion.ToString)

            Dim executingAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Reports the directory part of the assembly's CodeBase path.
            os.Add("Path: " + System.IO.Path.GetDirectoryName(executingAssembly.GetName().CodeBase))

            os.Add("Header: " + dbdata.dtHeader.Rows.Count.ToString)
            os.Add("Items: " + dbdata.dtDetails.Rows.Count.ToString)
            os.Add("Barcodes: " + dbdata.dtBarcodes.Rows.Count.ToString)
            os.Add("Items Scanned: " + dbdata.ItemsScanned.ToString)
            os.Add("Items Updated: " + dbdata.ItemsUpdated.ToString)
            os.Add("Battery Level: " & CountSession.BatteryLevel)
        Catch ex As Exception
            os.Add("Error:" + ex.Message)
        End Try

        Return os
    End Function

    Function HelpAboutString() As String
        ' Builds the about text from fixed lines plus the data layer's version.
        Return ("Copyright 2015" & vbCrLf & _
           "DrasaRa Retail Systems Inc." & vbCrLf & "Mobile Assistant Version: " & dbdata.Version.ToString())
    End Function

    Sub CreateFakeCount(ByVal recv As Boolean)
        Try
            Dim intRows As Integer = 0
            Try
                ' The prompt defaults to 0; cancelled or non-numeric input leaves intRows at 0, so
                ' nothing is created.
                intRows = Integer.Parse(InputBox("Number of items to create:", "Fake Count", intRows.ToString))
            Catch ex As Exception

            End Try

            If intRows > 0 Then
                audit.Write("Creating fake count. " & intRows)
                ' recv is passed through, and CreateTestCount's return value is shown as records
                ' per second.
                ReportMsg("Test count Created. Records/Second: " & dbdata.CreateTestCount(intRows, recv))
            End If
        Catch ex As Exception
            ReportError("Error: Load test:" & ex.Message)
        End Try
    End Sub

#End Region

#Region "Relay Network Events Upstream"

    Public Sub NetworkCommunicationChangeHandler(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
        RaiseEvent NetworkCommunicationChange(sender, ce)
    End Sub
    Public Sub NetworkAvailableChangeHandler(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
        RaiseEvent NetworkAvailableChange(sender, ce)
    End Sub

    Public Sub UpdateProgress(ByVal sender As Object, ByVal pe As ProgressEventArgs)

        RaiseEvent Progress(sender, pe)

    End Sub

    Public Sub UpdateStatus(ByVal message As String)
        ' Wraps the plain message in ExtendedEventArgs, with this object as the sender.
        RaiseEvent Status(Me, New ExtendedEventArgs(message))
    End Sub

#End Region


End Class
