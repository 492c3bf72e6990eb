' SKELETON (to be replaced by the real host port).
Public Class HostPort
    Public Event Received(ByVal packet As String)
    Public Event ComunicationChange()
    Public ReadOnly Property Connected() As Boolean
        Get
        End Get
    End Property
    Public Function connect(ByVal hostName As String, ByVal port As Integer) As Boolean
    End Function
    Public Function connectDirect(ByVal ip As String, ByVal port As Integer) As Boolean
    End Function
    Public Sub send(ByVal message As String)
    End Sub
    Public Sub Disconnect()
    End Sub
End Class
