Option Compare Text
Imports System.IO

''' <summary>
''' The count's data: the header, the item details and the barcodes, each a DataTable whose columns
''' a cfield list describes, with the current item, the figures and the save points.
'''
''' A host record (what follows "RECD" in a packet; packageHeader, packageDetail and packagebarCode
''' give a row back in the same form for the upload):
'''   0-1    table number: 01 header, 02 detail, 03 barcodes
'''   2-9    record number, 8 digits (not read; an upload numbers its records from 00000001)
'''   10-11  record type: 01 data, 02 end of transmission (ignored), 03 clear the table
'''   12-    the table's non-internal fields in list order, each left-justified and padded with
'''          spaces to its length. A blank field takes the field's default.
'''   Header   (01): CountID 4, RetailLocation 15, OnHand 1 (Y or N, blank N)
'''   Detail   (02): ItemNumber 20, Desc 40, Count 8, OriginalCount 8, MinOrder 8 (the shipped
'''                  quantity in receiving), Max 8 (numbers blank 0), Status 7 (NoScan, Scanned or
'''                  Updated, blank NoScan), ScanSeq 4 (blank 0000), SpecialOrders 60 (orders
'''                  separated by ";")
'''   Barcodes (03): Barcode 20, ItemNumber 20
''' The first field is the table's key: a record whose key is already stored updates that row.
''' Example, a detail record: "02" "00000001" "01" then "1234" padded to 20, "HAMMER" to 40, "5" to
''' 8 and so on.
''' </summary>
Public Class db
    Public Event newCount(ByVal sender As Object, ByVal ea As ExtendedEventArgs)
    Public Event progress(ByVal sender As Object, ByVal pe As ProgressEventArgs)

    Public dtHeader As New DataTable("Header")
    Public dtDetails As New DataTable("Detail")
    Public dtBarcodes As New DataTable("Barcodes")
    Public dvDetails As New DataView(dtDetails)

    Private HeaderFields As New List(Of cfield)(New cfield() { _
        New cfield("CountID", 4), _
        New cfield("RetailLocation", 15), _
        New cfield("OnHand", 1, GetType(String), False, "N")})
    Private DetailFields As New List(Of cfield)(New cfield() { _
        New cfield("ItemNumber", 20), _
        New cfield("Desc", 40), _
        New cfield("Count", 8, GetType(Double), False, "0"), _
        New cfield("OriginalCount", 8, GetType(Double), False, "0"), _
        New cfield("MinOrder", 8, GetType(Double), False, "0"), _
        New cfield("Max", 8, GetType(Double), False, "0"), _
        New cfield("Status", 7, GetType(String), False, StatusNoScan), _
        New cfield("ScanSeq", 4, GetType(String), False, "0000"), _
        New cfield("SpecialOrders", 60)})
    Private BarcodeFields As New List(Of cfield)(New cfield() { _
        New cfield("Barcode", 20), _
        New cfield("ItemNumber", 20)})

    ''' <summary>
    ''' "" while there is no count. Save points are named by its number.
    ''' </summary>
    Public CountID As String = ""
    Public RetailLocation As String = "None"
    Public ReceiveMode As Boolean
    Public Version As String = ""
    ''' <summary>
    ''' The current item's row in dtDetails.
    ''' </summary>
    Public TableIndex As Integer

    Private _recordFilter As String = FilterShowAll
    Private _sort As String = "ItemNumber"
    Private _saveSuspended As Boolean
    Private _savePending As Boolean

    Public Sub Init(ByVal version As String)
        Me.Version = version
        MakeTable(dtHeader, HeaderFields)
        MakeTable(dtDetails, DetailFields)
        MakeTable(dtBarcodes, BarcodeFields)
        RecordFilter = _recordFilter
        Sort = _sort
    End Sub

    Private Sub MakeTable(ByVal dt As DataTable, ByVal fields As List(Of cfield))
        For Each f As cfield In fields
            dt.Columns.Add(f.name, f.DataType).DefaultValue = f.Defaultvalue
        Next
        dt.PrimaryKey = New DataColumn() {dt.Columns(0)}
    End Sub

#Region "Host records"
    ''' <summary>
    ''' The header record is the count's header: the count takes its ID and location, as CreateCount
    ''' does.
    ''' </summary>
    Public Function AddHeader(ByVal record As String) As Boolean
        StoreRecord(dtHeader, HeaderFields, record)
        CountID = HeaderFields(0).value
        RetailLocation = IIf(HeaderFields(1).value = "", "None", HeaderFields(1).value)
        RaiseEvent newCount(Me, New ExtendedEventArgs("ID:" & CountID, RetailLocation))
        Return True
    End Function
    Public Function AddDetailRecord(ByVal record As String) As Boolean
        Return StoreRecord(dtDetails, DetailFields, record)
    End Function
    Public Function AddBarCode(ByVal record As String) As Boolean
        Return StoreRecord(dtBarcodes, BarcodeFields, record)
    End Function

    ''' <summary>
    ''' record is the fields part only: processbuffer has already removed the 12 characters before it.
    ''' </summary>
    Private Function StoreRecord(ByVal dt As DataTable, ByVal fields As List(Of cfield), ByVal record As String) As Boolean
        Dim pos As Integer = 0
        For Each f As cfield In fields
            If Not f.Internal Then
                f.value = record.Substring(pos, f.length).Trim
                If f.value = "" Then f.value = f.Defaultvalue
                pos += f.length
            End If
        Next
        Dim row As DataRow = dt.Rows.Find(fields(0).value)
        If row Is Nothing Then row = dt.NewRow
        For Each f As cfield In fields
            If Not f.Internal Then row(f.name) = f.value
        Next
        If row.RowState = DataRowState.Detached Then dt.Rows.Add(row)
        Save()
        Return True
    End Function

    Public Function packageHeader(ByVal row As DataRow) As String
        Return PackageRecord("01", HeaderFields, row)
    End Function
    Public Function packageDetail(ByVal row As DataRow) As String
        Return PackageRecord("02", DetailFields, row)
    End Function
    Public Function packagebarCode(ByVal row As DataRow) As String
        Return PackageRecord("03", BarcodeFields, row)
    End Function

    Private Function PackageRecord(ByVal table As String, ByVal fields As List(Of cfield), ByVal row As DataRow) As String
        Dim record As String = table & (row.Table.Rows.IndexOf(row) + 1).ToString.PadLeft(8, "0"c) & "01"
        For Each f As cfield In fields
            If Not f.Internal Then record &= row(f.name).ToString.PadRight(f.length).Substring(0, f.length)
        Next
        Return record
    End Function

    Public Sub clearHeader()
        dtHeader.Clear()
    End Sub
    Public Sub ClearDetail()
        dtDetails.Clear()
    End Sub
    Public Sub ClearBarCodes()
        dtBarcodes.Clear()
    End Sub
    Public Sub ClearAll()
        clearHeader()
        ClearDetail()
        ClearBarCodes()
    End Sub
#End Region

#Region "Current item"
    ''' <summary>A blank row while the count has no item there, so an empty count has a blank current item.</summary>
    Public ReadOnly Property CurrentRow() As DataRow
        Get
            If TableIndex >= dtDetails.Rows.Count Then Return dtDetails.NewRow
            Return dtDetails.Rows(TableIndex)
        End Get
    End Property
    Public ReadOnly Property CurrentItemNumber() As String
        Get
            Return CurrentRow("ItemNumber").ToString
        End Get
    End Property
    Public ReadOnly Property CurrentDesc() As String
        Get
            Return CurrentRow("Desc").ToString
        End Get
    End Property
    Public ReadOnly Property CurrentStatus() As String
        Get
            Return CurrentRow("Status").ToString
        End Get
    End Property
    Public ReadOnly Property CurrentScanSeq() As String
        Get
            Return CurrentRow("ScanSeq").ToString
        End Get
    End Property
    Public Property CurrentCountQty() As Double
        Get
            Return CDbl(CurrentRow("Count"))
        End Get
        Set(ByVal Value As Double)
            If Value <> CurrentCountQty Then
                CurrentRow("Count") = Value
                Save()
            End If
        End Set
    End Property
    Public Property CurrentMin() As Double
        Get
            Return CDbl(CurrentRow("MinOrder"))
        End Get
        Set(ByVal Value As Double)
            SetUpdated("MinOrder", Value)
        End Set
    End Property
    Public Property CurrentMax() As Double
        Get
            Return CDbl(CurrentRow("Max"))
        End Get
        Set(ByVal Value As Double)
            SetUpdated("Max", Value)
        End Set
    End Property
    ''' <summary>
    ''' Only a changed value counts as an edit: ItemView writes back every figure it displays.
    ''' </summary>
    Private Sub SetUpdated(ByVal column As String, ByVal value As Double)
        If value <> CDbl(CurrentRow(column)) Then
            CurrentRow(column) = value
            CurrentRow("Status") = StatusUpdated
            Save()
        End If
    End Sub
    ''' <summary>
    ''' In receiving, MinOrder holds the shipped quantity.
    ''' </summary>
    Public ReadOnly Property CurrentOrder() As Double
        Get
            Return CDbl(CurrentRow("MinOrder"))
        End Get
    End Property
    Public ReadOnly Property CurrentOrders() As String
        Get
            Return CurrentRow("SpecialOrders").ToString
        End Get
    End Property
    Public ReadOnly Property CurrentOrderList() As String()
        Get
            Return CurrentOrders.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property
    ''' <summary>
    ''' One more than the highest ScanSeq given so far.
    ''' </summary>
    Public ReadOnly Property NextScanSeq() As Integer
        Get
            Return CInt(Val(dtDetails.Compute("Max(ScanSeq)", "").ToString)) + 1
        End Get
    End Property
#End Region

#Region "Figures and view"
    Public ReadOnly Property ItemCount() As Integer
        Get
            Return dtDetails.Rows.Count
        End Get
    End Property
    Public ReadOnly Property ItemsScanned() As Integer
        Get
            Return dtDetails.Select("Status <> '" & StatusNoScan & "'").Length
        End Get
    End Property
    Public ReadOnly Property ItemsUpdated() As Integer
        Get
            Return dtDetails.Select("Status = '" & StatusUpdated & "'").Length
        End Get
    End Property

    ''' <summary>
    ''' "Scanned" shows the rows ItemsScanned counts; "All", "" or any other value shows every row.
    ''' </summary>
    Public Property RecordFilter() As String
        Get
            Return _recordFilter
        End Get
        Set(ByVal Value As String)
            _recordFilter = Value
            Select Case Value
                Case StatusScanned
                    dvDetails.RowFilter = "Status <> '" & StatusNoScan & "'"
                Case StatusNoScan
                    dvDetails.RowFilter = "Status = '" & StatusNoScan & "'"
                Case FilterShowQtyVariance
                    dvDetails.RowFilter = "[Count] <> [OriginalCount]"
                Case Else
                    dvDetails.RowFilter = ""
            End Select
        End Set
    End Property
    ''' <summary>
    ''' A single column name, so ListView can Find on it.
    ''' </summary>
    Public Property Sort() As String
        Get
            Return _sort
        End Get
        Set(ByVal Value As String)
            _sort = Value
            dvDetails.Sort = Value
        End Set
    End Property
#End Region

#Region "Session"
    ''' <summary>
    ''' The previous count is saved first, so it stays in its save point.
    ''' </summary>
    Public Function CreateCount(ByVal id As Integer, ByVal location As String, ByVal onHand As Boolean) As Boolean
        CreateAllSavePoint()
        ClearAll()
        CountID = id.ToString
        RetailLocation = IIf(location = "", "None", location)
        dtHeader.Rows.Add(CountID, RetailLocation, IIf(onHand, "Y", "N"))
        CreateAllSavePoint()
        RaiseEvent newCount(Me, New ExtendedEventArgs("ID:" & CountID, RetailLocation))
        Return True
    End Function

    ''' <summary>
    ''' The row starts as NoScan, so the scan that follows still applies the scan options to qty.
    ''' </summary>
    Public Function AddNewDetail(ByVal item As String, ByVal description As String, ByVal qty As Double) As Boolean
        dtDetails.Rows.Add(item, description, qty)
        Save()
        Return True
    End Function

    ''' <summary>
    ''' Count 9999 with items "1" to rows, each with a 12-digit barcode ("000000000001"). Returns the
    ''' detail and barcode rows made per second.
    ''' </summary>
    Public Function CreateTestCount(ByVal rows As Integer, ByVal receiveMode As Boolean) As Double
        Dim start As Integer = Environment.TickCount
        CreateCount(9999, "Test", False)
        Me.ReceiveMode = receiveMode
        For i As Integer = 1 To rows
            dtDetails.Rows.Add(i.ToString, "Test item " & i, 0, 0, i Mod 10, 10)
            dtBarcodes.Rows.Add(i.ToString.PadLeft(12, "0"c), i.ToString)
            If i Mod Math.Max(1, rows \ 100) = 0 Then
                RaiseEvent progress(Me, New ProgressEventArgs With {.OperationName = "Test count", .Percentage = i * 100 \ rows})
            End If
        Next
        CreateAllSavePoint()
        Return rows * 2 / (Math.Max(1, Environment.TickCount - start) / 1000)
    End Function
#End Region

#Region "Save points"
    Private ReadOnly Property SPDir() As String
        Get
            Return options.ReadVar("SavePointDir")
        End Get
    End Property

    ''' <summary>
    ''' The names SessionSummary looks for, e.g. "Detail12data.xml", "Header12schema.xml".
    ''' </summary>
    Private Function SavePointFile(ByVal dt As DataTable, ByVal suffix As String) As String
        Return Path.Combine(SPDir, dt.TableName & CInt(CountID) & suffix & ".xml")
    End Function

    Private Sub Save()
        If _saveSuspended Then
            _savePending = True
        Else
            CreateAllSavePoint()
        End If
    End Sub
    Public Sub SuspendSave()
        _saveSuspended = True
    End Sub
    Public Sub ResumeSave()
        _saveSuspended = False
        If _savePending Then CreateAllSavePoint()
    End Sub

    ''' <summary>
    ''' Writes each table's data and schema, the sp file and Session.txt. Without a count there is
    ''' nothing to save.
    ''' </summary>
    Public Sub CreateAllSavePoint()
        _savePending = False
        If CountID = "" Then
            audit.Write("No count to save.")
            Return
        End If
        Directory.CreateDirectory(SPDir)
        For Each dt As DataTable In New DataTable() {dtHeader, dtDetails, dtBarcodes}
            dt.WriteXml(SavePointFile(dt, "data"))
            dt.WriteXmlSchema(SavePointFile(dt, "schema"))
        Next
        Dim ss As New SessionSummary(SPDir, CInt(CountID))
        ss.ReceivingMode = ReceiveMode
        ss.Version = Version
        ss.ItemsScannedCount = ItemsScanned
        ss.ItemCount = ItemCount
        ss.RetailLocation = RetailLocation
        ss.WriteSPFile()
        ss.GlobalSessionID = ss.SessionID
    End Sub

    ''' <summary>
    ''' Loads the session Session.txt names, when all its files are there.
    ''' </summary>
    Public Sub LoadLastSession()
        Dim ss As New SessionSummary(SPDir, 0)
        ss.SessionID = ss.GlobalSessionID
        If ss.Complete Then
            ss.ReadAttributesFromSPFile()
            ClearAll()
            CountID = ss.SessionID.ToString
            For Each dt As DataTable In New DataTable() {dtHeader, dtDetails, dtBarcodes}
                dt.ReadXml(SavePointFile(dt, "data"))
            Next
            ReceiveMode = ss.ReceivingMode
            RetailLocation = ss.RetailLocation
            RaiseEvent newCount(Me, New ExtendedEventArgs("ID:" & CountID, RetailLocation))
        End If
    End Sub

    ''' <summary>
    ''' Deletes the save-point files (Header12data.xml ... sp_12.txt) last written more than days
    ''' ago, except the current count's. Session.txt is no count's file and stays.
    ''' </summary>
    Public Function ClearSessionsOlderThan(ByVal days As Integer) As Integer
        Dim deleted As Integer = 0
        Directory.CreateDirectory(SPDir)
        For Each f As String In Directory.GetFiles(SPDir)
            Dim id As String = Path.GetFileNameWithoutExtension(f).ToLower.Replace("sp_", "").Replace("barcodes", "").Replace("detail", "").Replace("header", "").Replace("data", "").Replace("schema", "")
            If IsNumeric(id) AndAlso Val(id) <> Val(CountID) AndAlso File.GetLastWriteTime(f) < Now.AddDays(-days) Then
                File.Delete(f)
                deleted += 1
            End If
        Next
        Return deleted
    End Function
#End Region
End Class
