Option Compare Text
Imports System.Text
Imports System.IO
Imports System.Threading

''' <summary>
''' Translates between the host link and the local database. Packets arriving on hp go through
''' PacketInterpret, which answers the host, stores incoming records or uploads tables. Record
''' transfers follow this order: FSEN sets up a buffer, RECD packets fill it, and EOFL processes it
''' into _dbdata.
''' </summary>
Public Class CommDataManager
    Public WithEvents NetMan As NetworkManager
    Private _useChecksum As Boolean
    Dim _linked As Boolean
    Dim recordBuffer As RecordBufferClass
    Dim _recCount As Integer
    Dim _recTotal As Integer
    ''' <summary>
    ''' GetLog reads _bufferSize - 20 = 4075 bytes at a time, so each log chunk it sends stays below
    ''' this size.
    ''' </summary>
    Dim _bufferSize As Integer = 4095
    ''' <summary>
    ''' Milliseconds SendTable sleeps after each record it uploads. The constructor replaces this
    ''' default.
    ''' </summary>
    Dim _recordDelay As Integer = 50

    Public ReceivingFile As Boolean

    Public Event status(ByVal strData As String)
    Public Event progress(ByVal percentage As Integer)
    Public Event ReceivedFile()
    Delegate Sub deleInterpret(ByVal packet As String)

    Public Event NetworkCommunicationChange(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
    Public Event NetworkAvailableChange(ByVal sender As Object, ByVal ce As ConnectionEventArgs)

    Public Sub New(ByVal recordDelay As Integer)
        ' Only delays from 1 to 199 are accepted. Both 0 and 200 throw, before any network object
        ' is created.
        If recordDelay > 0 And recordDelay < 200 Then
            _recordDelay = recordDelay
        Else
            Throw New Exception("Invalid record delay.")
        End If
        NetMan = New NetworkManager
        AddHandler NetMan.HostCommunicationChange, AddressOf NetworkCommunicationChangeHandler
        AddHandler NetMan.NetworkAvailableChange, AddressOf NetworkAvailableChangeHandler
        ' Events are wired before UpdateNetworkStatus, so a status change raised during that first
        ' check still reaches this class's listeners.
        NetMan.UpdateNetworkStatus()
        ' Taking the port from NetMan lets the WithEvents hp field route that port's Received
        ' event into PacketHandler.
        hp = NetMan.hp
    End Sub
    Public Sub NetworkCommunicationChangeHandler(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
        ' Re-raised with this manager as sender, while NetworkAvailableChange below passes on
        ' NetMan's original sender.
        RaiseEvent NetworkCommunicationChange(Me, ce)
    End Sub

    Public Sub NetworkAvailableChangeHandler(ByVal sender As Object, ByVal ce As ConnectionEventArgs)
        RaiseEvent NetworkAvailableChange(sender, ce)
    End Sub

#Region "HostReceiver"

    Private WithEvents hp As HostPort
    Dim _dbdata As db

    Public Sub PacketHandler(ByVal packet As String) Handles hp.Received
        ' The delegate is invoked synchronously, so PacketInterpret runs on the same thread that
        ' raised hp.Received.
        Dim gopacket As deleInterpret = New deleInterpret(AddressOf PacketInterpret)
        gopacket.Invoke(packet)
    End Sub

    Public Sub PacketInterpret(ByVal packet As String)
        Dim cmd As String
        Dim data As String

        Try
            ' Any received packet marks the link as live, which is what makes Disconnect send BYE.
            If Not _linked Then _linked = True

            ' The first four characters are the command and the rest is data. Anything shorter
            ' cannot hold a command.
            If packet.Length < 4 Then
                audit.Write("Packet too small. Discarded.: " & packet)
                Exit Sub
            End If

            cmd = packet.Substring(0, 4).Trim
            data = packet.Remove(0, 4)

            ' The command is trimmed, so a padded "BYE " matches the three-letter case. Option
            ' Compare Text makes every case match regardless of letter case.
            Select Case cmd
                Case Is = "RQVR"
                    Send("VER" & Version)
                Case Is = "CSON"
                    audit.Write("Server turned Checksum off.")
                    RaiseEvent status("Server turned Checksum off.")
                Case Is = "CSOF"
                    audit.Write("Server turned Checksum ON.")
                    RaiseEvent status("Server turned Checksum on.")
                Case Is = "GBYE", "BYE"
                    audit.Write("Client received goodbye.")
                    RaiseEvent status("Client received goodbye.")
                    RespondToGoodbye()
                Case Is = "BACK"
                    RaiseEvent status("Server acknowledged goodbye.")
                    NetMan.Disconnect()
                Case Is = "MDCN"
                    SetRecvMode(False)
                Case Is = "MDRC"
                    SetRecvMode(True)
                Case Is = "DLCM"
                    ReceivingFile = False
                    audit.Write("Server Download complete.")
                    ' BSY goes out before the blocking save and RDY after it, so the host knows
                    ' when the client can take commands again.
                    Send("BSY")
                    RaiseEvent status("Saving records.")
                    Application.DoEvents()
                    _dbdata.CreateAllSavePoint()
                    Send("RDY")
                    Try
                        Soundplayer.Alert()
                    Catch ex As Exception
                        MsgBox("Error playing sound on dlcm:" & ex.Message)
                    End Try
                    RaiseEvent status("Download Complete.")
                Case Is = "PING"
                    audit.Write("Server pinged.")
                Case Is = "MDSC"
                    audit.Write("Server initiated Scanner Mode.")
                    My.Forms.ScannerForm.Show()
                Case Is = "INIT"
                    audit.Write("Server issued INIT.")
                Case Is = "DUMP"
                    audit.Write("Server sent DUMPITEMS.")
                Case Is = "GETL"
                    audit.Write("Server requested log.")
                    GetLog()
                Case Is = "EOFL"
                    audit.Write("Server Sent EOF.")
                    RaiseEvent status("End of file transfer.")
                    ReceiveFileEOF()
                Case Is = "RECD"
                    ReceivingFile = True
                    InterpretRecordPacket(data)
                Case Is = "FSEN"
                    audit.Write("Server sending a file: " & packet)
                    ' A non-numeric count makes Convert throw. The outer Catch logs the packet and
                    ' rethrows.
                    ReceiveFile(Convert.ToInt32(data))
                Case Is = "FUPL"
                    audit.Write("Server Requested upload.")
                    Upload(data)
                Case Is = "STID"
                    audit.Write("Server SETID: " & packet)
                    _dbdata.CountID = data
                Case Is = "STTM"
                    audit.Write("Server SETTIME: " & packet)
                    SetDateTime(DateFromSPDate(data))
                    RaiseEvent status("Time synchronized to " & Now.ToString)
                Case Else
                    ReportError("Unrecognized command:" & packet)
            End Select
        Catch ex As Exception
            audit.Write("Packet Error: " & ex.Message & ":" & packet)
            Throw New Exception("Packet Error: " & ex.Message & ":" & packet)
        End Try
    End Sub

    Public Sub SetRecvMode(ByVal recMode As Boolean)
        audit.Write("Server set recv mode " & recMode.ToString)
        ' Switching modes always discards all loaded data first.
        _dbdata.ClearAll()
        _dbdata.ReceiveMode = recMode
    End Sub

    ''' <summary>
    ''' Streams the audit log to the host between FTS and FTE markers. The log is closed first so
    ''' the file can be opened here, and it is reopened even after either Catch, since both fall
    ''' through to Reopen.
    ''' </summary>
    Private Sub GetLog()
        Dim fs As System.IO.FileStream
        Dim total As Integer
        Dim sent As Integer

        Dim myUtf8 As New UTF8Encoding
        Dim s As String

        Try
            Dim fname As String = audit.LogFile
            Send("FTS")

            audit.Write("Closing log for upload")
            audit.Close()
            Try
                fs = New System.IO.FileStream(fname, FileMode.Open)

                ' The upper bound 4075 gives 4076 bytes, and each Read asks for up to 4075 of
                ' them.
                Dim data(_bufferSize - 20) As Byte

                total = 0
                sent = 0
                Do While total < fs.Length
                    sent = fs.Read(data, 0, _bufferSize - 20)
                    total = total + sent

                    ' Each chunk is sent as text decoded from only the bytes actually read in that
                    ' pass.
                    s = myUtf8.GetString(data, 0, sent)
                    Send(s)
                Loop
                Send("FTE")

            Catch ex As Exception
                ReportError("Filestream send: " & ex.Message)
            Finally
                If fs IsNot Nothing Then fs.Close()
            End Try
        Catch ex As Exception
            ReportError("Filestream prepare to upload: " & ex.Message)
        End Try

        audit.Reopen()
        audit.Write("Reopened log after transfer")
    End Sub

    ''' <summary>
    ''' Starts a transfer by resetting the counters and sizing a new buffer for the announced record
    ''' count. Records from any earlier transfer are dropped.
    ''' </summary>
    Private Sub ReceiveFile(ByVal RecordTotal As Integer)
        _recCount = 0
        _recTotal = RecordTotal
        recordBuffer = New RecordBufferClass(RecordTotal)
        audit.Write("Server to send " & _recTotal & " records.")
        RaiseEvent status("Receiving " & _recTotal & " records.")
    End Sub

    Private Sub ReceiveFileEOF()
        RaiseEvent progress(0)

        ' A complete buffer is acknowledged with CAE, then processed between BSY and RDY. An
        ' incomplete one is answered with FTI and the buffer's status text.
        If recordBuffer.EOF Then
            Send("CAE")
            Application.DoEvents()
            Send("BSY")
            RaiseEvent status("Processing records.")
            Application.DoEvents()
            If processbuffer() Then
                RaiseEvent status("Processed " & _recTotal & " records.")

                RaiseEvent ReceivedFile()
            Else
                RaiseEvent status("Error Processing records.")
            End If
            Send("RDY")
        Else
            NetMan.hp.send("FTI")
            RaiseEvent status("File transfer incomplete: " & recordBuffer.Status)
        End If
    End Sub

    ''' <summary>
    ''' Stores every buffered record through _dbdata, choosing the table from the record's first two
    ''' characters and stripping its 12-character prefix. Saving is suspended for the loop and
    ''' resumed afterwards. It returns False if any record failed, threw or had an unknown type.
    ''' </summary>
    Public Function processbuffer() As Boolean
        Dim i As Integer
        Dim strRecord As String
        Dim recType As Integer
        Dim r As Boolean = False
        Dim totalRecords As Integer
        Dim endr As Boolean
        Dim errorflag As Boolean

        errorflag = False
        audit.Write("Process Buffer Start.")
        i = 0
        totalRecords = recordBuffer.Records.Count
        endr = False
        _dbdata.SuspendSave()
        ' Example: 250 records gives 2.5, which Convert.ToInt32 rounds to even, so 2, and progress
        ' is raised every second record. Under 50 records the result is 0 and is forced to 1.
        Dim UpdateEvery As Integer = Convert.ToInt32(totalRecords / 100)
        If UpdateEvery = 0 Then UpdateEvery = 1

        Dim totalStored As Integer = 0
        If totalRecords > 0 Then
            Do While i < totalRecords
                r = False
                strRecord = recordBuffer.Records(i)
                recType = Convert.ToInt32(strRecord.Substring(0, 2))

                Try
                    Select Case recType
                        Case 1
                            r = _dbdata.AddHeader(strRecord.Remove(0, 12))
                        Case 2
                            r = _dbdata.AddDetailRecord(strRecord.Remove(0, 12))
                        Case 3
                            r = _dbdata.AddBarCode(strRecord.Remove(0, 12))
                            If i = totalRecords - 1 Then endr = True
                    End Select
                Catch ex As Exception
                    audit.Write("Error Adding record to table #" & recType & ": " & ex.Message)
                    errorflag = True
                End Try

                If r Then
                    totalStored += 1
                Else
                    errorflag = True
                End If

                If i Mod UpdateEvery = 0 Then
                    ' At i = 124 of 250, 124/250*100 = 49.6, which is reported as 50.
                    RaiseEvent progress(Convert.ToInt32(i / totalRecords * 100))
                End If
                i = i + 1
            Loop
            ' Releasing the buffer means a second EOFL without a new FSEN has no records to check.
            recordBuffer = Nothing
        End If
        audit.Write("Buffered :" & i & " records. Added " & totalStored & ".")
        _dbdata.ResumeSave()
        If errorflag Then
            If Not audit Is Nothing Then audit.Write("Errors encountered during buffer processing.")
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The host names tables 01, 02 and 03, mapped to header, detail and barcode. Any other value
    ''' sends nothing, but progress still reaches 100.
    ''' </summary>
    Private Sub Upload(ByVal tableNumber As String)
        Try
            Select Case tableNumber
                Case Is = "01"
                    SendTable("H")
                Case Is = "02"
                    SendTable("D")
                Case Is = "03"
                    SendTable("B")
            End Select
        Catch ex As Exception
            MsgBox("Error uploading")
        End Try
        RaiseEvent progress(100)
    End Sub
    ''' <summary>
    ''' Uploads one table as a FILESEND header, one packaged row per Send spaced by _recordDelay,
    ''' and a final EOF. An empty table sends nothing at all.
    ''' </summary>
    Public Sub SendTable(ByVal tabletype As String)
        Dim dt As DataTable
        Dim recordCount As String
        Dim formattedIDX As String
        Dim idx As Integer
        Dim cnt As Integer
        Dim updateEvery As Integer

        Try
            Select Case tabletype
                Case "H"
                    dt = _dbdata.dtHeader
                Case "D"
                    dt = _dbdata.dtDetails
                Case "B"
                    dt = _dbdata.dtBarcodes
                Case Else
                    Throw New Exception("Datamgr:Sendtable: Unknown table type:" & tabletype)
            End Select
            ' The count is zero-padded to five digits, e.g. 42 rows becomes "00042", before
            ' CountID is appended in the header.
            recordCount = dt.Rows.Count.ToString.PadLeft(5, "0"c)

            If dt.Rows.Count > 0 Then
                formattedIDX = Right("0000" & CInt(_dbdata.CountID).ToString.Trim, 4)

                audit.Write("Sending " & recordCount & " records for table:" & dt.TableName & ". Count ID " & _dbdata.CountID)

                Send("FILESEND" & recordCount & _dbdata.CountID)
                Thread.Sleep(100)
                cnt = dt.Rows.Count
                idx = 0
                ' Adding 0.5 keeps this at least 1 for any non-empty table. For example, 42 rows
                ' gives 0.92, which rounds to 1, so the Mod below never divides by zero.
                updateEvery = Convert.ToInt32((cnt / 100) + 0.5)
                RaiseEvent status("Uploading " & cnt & " records.")
                Do While idx < dt.Rows.Count
                    Select Case tabletype
                        Case "H"
                            Send(_dbdata.packageHeader(dt.Rows(idx)))
                        Case "D"
                            Send(_dbdata.packageDetail(dt.Rows(idx)))
                        Case "B"
                            Send(_dbdata.packagebarCode(dt.Rows(idx)))
                    End Select
                    Thread.Sleep(_recordDelay)
                    idx += 1
                    If idx Mod updateEvery = 0 Then
                        ' The reported value is idx divided by updateEvery. For 250 rows
                        ' updateEvery is 3, so idx 150 reports 50.
                        RaiseEvent progress(Convert.ToInt32(idx / updateEvery))
                        Application.DoEvents()
                    End If
                Loop

                Send("EOF")
                audit.Write("Sent EOF")
                RaiseEvent status("Uploaded " & cnt & " records.")
            Else
                RaiseEvent status("No records to upload.")
            End If

        Catch ex As Exception
            MsgBox("Error sending table: " & tabletype & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' All outgoing messages go through NetMan's port, including replies sent while handling a
    ''' received packet.
    ''' </summary>
    Public Sub Send(ByVal message As String)
        NetMan.hp.send(message)
    End Sub

    ''' <summary>
    ''' Characters 10–11 give the packet kind and characters 0–1 the table. Kind 1 is buffered for
    ''' EOFL, kind 2 is ignored, and kind 3 clears the named table at once. It returns False for
    ''' short, unparsable or unknown records.
    ''' </summary>
    Private Function InterpretRecordPacket(ByVal record As String) As Boolean
        Dim localtype As Integer
        Dim retval As Boolean = False

        Try
            If record.Length < 11 Then
                audit.Write("Record too small")
                Exit Function
            End If

            localtype = Convert.ToInt32(record.Substring(10, 2))

            Select Case localtype
                Case 1
                    retval = recordBuffer.add(record)
                    ' Progress is reported only on every tenth buffered record, to limit event
                    ' traffic.
                    If recordBuffer.Records.Count Mod 10 = 0 Then
                        RaiseEvent progress(recordBuffer.Percent)
                    End If
                Case 2
                    'Do Nothing. Processed on End of Transmission
                Case 3
                    Select Case Convert.ToInt32(record.Substring(0, 2))
                        Case 1
                            _dbdata.clearHeader()
                        Case 2
                            _dbdata.ClearDetail()
                        Case 3
                            _dbdata.ClearBarCodes()
                    End Select
                    retval = True
            End Select
        Catch ex As Exception
            audit.Write("Packet format error:" & record)
            Exit Function
        End Try

        Return retval
    End Function

#End Region


    Public Function Connect(ByVal HostName As String, ByVal HostPort As String, ByVal direct As Boolean) As Boolean
        ' The port arrives as text and is converted with CInt, so a non-numeric port throws. The
        ' direct flag is not passed on.
        Return NetMan.Connect(HostName, CInt(HostPort))
    End Function

    Public Sub Disconnect()
        Try
            ' BYE is sent only after at least one packet has arrived. Send errors are swallowed so
            ' the disconnect below always runs.
            If _linked Then
                Send("BYE")
            End If
        Catch ex As Exception

        End Try

        NetMan.Disconnect()
    End Sub

    ''' <summary>
    ''' Answers the host's goodbye with BAK and closes the port. This mirrors the BACK case, where
    ''' the host acknowledges the client's own BYE.
    ''' </summary>
    Public Sub RespondToGoodbye()
        Try
            Send("BAK")
            NetMan.hp.Disconnect()
        Catch ex As Exception
            audit.Write("Respond to Goodbye: error:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Must be set before packets arrive, because SetRecvMode, DLCM, STID and all record handling
    ''' use _dbdata directly.
    ''' </summary>
    Public Property Dbdata() As db
        Get
            Return _dbdata
        End Get
        Set(ByVal Value As db)
            _dbdata = Value
        End Set
    End Property
End Class
