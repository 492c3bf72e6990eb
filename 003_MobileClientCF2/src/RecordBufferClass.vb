''' <summary>
''' Collects received text records against an expected total fixed at construction. add stores only
''' non-empty records and tallies their characters. EOF is true once the stored count equals the
''' expected total exactly. Percent rounds stored over expected, so 1 of 3 gives 33, and returns 0
''' when the expected total is zero or less. clear empties the list and resets the tally.
''' </summary>
Public Class RecordBufferClass

    Private _records As List(Of String)
    Private _expectedTotalRecords As Long

    Private _bytecount As Long

    ReadOnly Property Percent() As Integer
        Get
            If _expectedTotalRecords > 0 Then
                Return Convert.ToInt32(_records.Count / _expectedTotalRecords * 100)
            End If
            Return 0
        End Get
    End Property
    Public Sub New(ByVal value As Long)
        _expectedTotalRecords = value
        clear()
    End Sub

    Public Sub clear()
        _records = New List(Of String)
        _bytecount = 0
    End Sub

    Public Function add(ByVal record As String) As Boolean
        Dim recordLength As Long = record.Length

        If recordLength > 0 Then
            _records.Add(record)
            _bytecount += recordLength
            Return True
        End If
    End Function

    ReadOnly Property Records() As List(Of String)
        Get
            Return _records
        End Get
    End Property

    Public Function EOF() As Boolean
        If _records.Count = _expectedTotalRecords Then
            Return True
        End If
        Return False
    End Function

    ReadOnly Property Status() As String
        Get
            Return "Received " & _records.Count & " of " & _expectedTotalRecords
        End Get
    End Property

End Class
