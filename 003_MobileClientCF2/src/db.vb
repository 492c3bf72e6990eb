' SKELETON (to be replaced by the real data class).
Public Class db
    Public Event newCount(ByVal sender As Object, ByVal ea As ExtendedEventArgs)
    Public Event progress(ByVal sender As Object, ByVal pe As ProgressEventArgs)
    Public dtHeader As New DataTable
    Public dtDetails As New DataTable("Detail")
    Public dtBarcodes As New DataTable
    Public dvDetails As New DataView(dtDetails)
    Public CountID As String = ""
    Public RetailLocation As String = "None"
    Public ReceiveMode As Boolean
    Public RecordFilter As String = "All"
    Public Sort As String = "ItemNumber"
    Public TableIndex As Integer
    Public CurrentRow As DataRow
    Public CurrentItemNumber, CurrentDesc, CurrentStatus, CurrentScanSeq, CurrentOrders As String
    Public CurrentCountQty, CurrentMin, CurrentMax, CurrentOrder As Double
    Public CurrentOrderList As New List(Of String)
    Public NextScanSeq, ItemCount, ItemsScanned, ItemsUpdated As Integer
    Public Version As String
    Public Sub Init(ByVal version As String)
    End Sub
    Public Function AddHeader(ByVal record As String) As Boolean
    End Function
    Public Function AddDetailRecord(ByVal record As String) As Boolean
    End Function
    Public Function AddBarCode(ByVal record As String) As Boolean
    End Function
    Public Function packageHeader(ByVal row As DataRow) As String
    End Function
    Public Function packageDetail(ByVal row As DataRow) As String
    End Function
    Public Function packagebarCode(ByVal row As DataRow) As String
    End Function
    Public Sub clearHeader()
    End Sub
    Public Sub ClearDetail()
    End Sub
    Public Sub ClearBarCodes()
    End Sub
    Public Sub ClearAll()
    End Sub
    Public Sub SuspendSave()
    End Sub
    Public Sub ResumeSave()
    End Sub
    Public Sub CreateAllSavePoint()
    End Sub
    Public Sub LoadLastSession()
    End Sub
    Public Function ClearSessionsOlderThan(ByVal days As Integer) As Integer
    End Function
    Public Function CreateCount(ByVal id As Integer, ByVal location As String, ByVal onHand As Boolean) As Boolean
    End Function
    Public Function AddNewDetail(ByVal item As String, ByVal description As String, ByVal qty As Double) As Boolean
    End Function
    Public Function CreateTestCount(ByVal rows As Integer, ByVal receiveMode As Boolean) As Double
    End Function
End Class
