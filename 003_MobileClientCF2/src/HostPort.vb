Option Compare Text
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' The TCP link to the host PC's sync server. Packets go both ways in PacketClass framing. A
''' reading thread takes each packet the host sends, and Received and ComunicationChange reach
''' their handlers on the thread that created this port, one packet handled after another.
''' </summary>
Public Class HostPort
    Public Event Received(ByVal packet As String)
    Public Event ComunicationChange()

    ' Only the creating thread's context is taken here. The constructor does no I/O, because
    ' IPSelectAndConnect makes a throwaway port in a field initializer.
    Private _context As SynchronizationContext = SynchronizationContext.Current
    Private _client As TcpClient
    Private _connected As Boolean
    Private _sendPacket As New PacketClass
    Private ReadOnly _lock As New Object

    Public ReadOnly Property Connected() As Boolean
        Get
            Return _connected
        End Get
    End Property

    ''' <summary>
    ''' The name is resolved first, so a name such as the cradle's "PPP_Peer" works as well as an
    ''' address. Any failure is logged and returns False.
    ''' </summary>
    Public Function connect(ByVal hostName As String, ByVal port As Integer) As Boolean
        Try
            Dim client As New TcpClient
            client.Connect(hostName, port)
            Return Opened(client)
        Catch ex As Exception
            audit.Write("HostPort: cannot connect to " & hostName & " port " & port & ": " & ex.Message)
            Return False
        End Try
    End Function

    Public Function connectDirect(ByVal ip As String, ByVal port As Integer) As Boolean
        Try
            Dim client As New TcpClient
            client.Connect(IPAddress.Parse(ip), port)
            Return Opened(client)
        Catch ex As Exception
            audit.Write("HostPort: cannot connect to " & ip & " port " & port & ": " & ex.Message)
            Return False
        End Try
    End Function

    Private Function Opened(ByVal client As TcpClient) As Boolean
        SyncLock _lock
            _client = client
            _connected = True
        End SyncLock
        audit.Write("HostPort: connected to " & client.Client.RemoteEndPoint.ToString)
        Dim reader As New Thread(AddressOf ReadPackets)
        reader.IsBackground = True
        reader.Start(client)
        OnCreatingThread(AddressOf RaiseComunicationChange, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' Sends message as one packet. While not connected nothing is sent and nothing is said.
    ''' </summary>
    Public Sub send(ByVal message As String)
        Dim client As TcpClient = _client
        If Not _connected Then Exit Sub
        Try
            SyncLock _sendPacket
                _sendPacket.Payload = message
                Dim bytes As Byte() = _sendPacket.BytePacketBuffer
                client.GetStream.Write(bytes, 0, bytes.Length)
            End SyncLock
        Catch ex As Exception
            audit.Write("HostPort: send failed: " & ex.Message)
            Closed(client)
        End Try
    End Sub

    Public Sub Disconnect()
        Closed(_client)
    End Sub

    ''' <summary>
    ''' Closes client if it is still the open link, and tells of the change once, whoever closed it
    ''' first: Disconnect, a failed send, or the host.
    ''' </summary>
    Private Sub Closed(ByVal client As TcpClient)
        SyncLock _lock
            If Not _connected OrElse client IsNot _client Then Exit Sub
            _connected = False
            client.Close()
        End SyncLock
        audit.Write("HostPort: disconnected.")
        OnCreatingThread(AddressOf RaiseComunicationChange, Nothing)
    End Sub

    ''' <summary>
    ''' Each packet is a 4-digit length and then that many bytes, which PacketClass takes apart.
    ''' The loop ends when the link closes or the stream is no longer packets.
    ''' </summary>
    Private Sub ReadPackets(ByVal state As Object)
        Dim client As TcpClient = CType(state, TcpClient)
        Dim packet As New PacketClass
        Try
            Dim stream As NetworkStream = client.GetStream
            Do
                packet.BytePacketBuffer = ReadBytes(stream, Integer.Parse(Encoding.ASCII.GetString(ReadBytes(stream, 4))))
                Try
                    OnCreatingThread(AddressOf RaiseReceived, packet.Payload)
                Catch ex As Exception
                    ' The handler has logged its own error; the next packet is still read.
                End Try
            Loop
        Catch ex As Exception
            If _connected AndAlso client Is _client Then audit.Write("HostPort: link lost: " & ex.Message)
        End Try
        Closed(client)
    End Sub

    Private Function ReadBytes(ByVal stream As NetworkStream, ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim got As Integer = 0
        Do While got < count
            Dim n As Integer = stream.Read(buffer, got, count - got)
            If n = 0 Then Throw New IOException("The host closed the connection.")
            got += n
        Loop
        Return buffer
    End Function

    ''' <summary>
    ''' Runs raise on the creating thread and waits for it, so packets are handled in order even
    ''' when a handler pumps messages. With no context it runs on the calling thread.
    ''' </summary>
    Private Sub OnCreatingThread(ByVal raise As SendOrPostCallback, ByVal state As Object)
        If _context Is Nothing Then
            raise(state)
        Else
            _context.Send(raise, state)
        End If
    End Sub

    Private Sub RaiseReceived(ByVal packet As Object)
        RaiseEvent Received(CStr(packet))
    End Sub

    Private Sub RaiseComunicationChange(ByVal state As Object)
        RaiseEvent ComunicationChange()
    End Sub
End Class
