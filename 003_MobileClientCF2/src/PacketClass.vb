''' <summary>
''' Frames text into packets and unpacks received bytes. Setting Payload advances an ID letter that
''' cycles B through Z, then A. It then adds two checksum characters over the ID and payload,
''' computed as each character code times its position times 17, kept to 16 bits; when UseChecksum
''' is off, "00" is used instead. Finally it prefixes a four-digit zero-padded length, so payload
''' "HI" gives "0005". The result is kept as PacketString and as Latin-1 bytes. Setting
''' BytePacketBuffer or PacketString reads the last two bytes as checksum high and low bytes and,
''' when UseChecksum is set, throws on mismatch. The payload is taken from the second byte, dropping
''' the final three.
''' </summary>
Public Class PacketClass

    Private _pktPayload As String
    Private _pktLengthString As String
    Private _pktID As Integer
    Private _pktIDChar As Char
    Private _pktChecksum As Integer
    Private _pktChecksumString As String

    Private _packetString As String
    Private _bufferSize As Integer

    Private _byteDescriptor As Byte()
    Private _bytePacketBuffer As Byte()

    Private _useChecksum As Boolean = False

    Public Property UseChecksum() As Boolean
        Get
            Return _useChecksum
        End Get
        Set(ByVal Value As Boolean)
            _useChecksum = Value
        End Set
    End Property

    Public Property Payload() As String
        Get
            Return _pktPayload
        End Get
        Set(ByVal Value As String)
            _pktPayload = Value
            _pktIDChar = NextPacketIDChar()

            If _useChecksum Then
                _pktChecksum = CalcChecksum(_pktIDChar & _pktPayload)
                _pktChecksumString = getChecksumString(_pktChecksum)
            Else
                _pktChecksumString = "00"
            End If
            _pktLengthString = Convert.ToString(1 + _pktPayload.Length + _pktChecksumString.Length)

            _pktLengthString = _pktLengthString.PadLeft(4, "0"c)

            _packetString = _pktLengthString & _pktIDChar & _pktPayload & _pktChecksumString
            ' Latin-1 keeps each checksum character 0-255 as one byte of the same value.
            _bytePacketBuffer = System.Text.Encoding.GetEncoding(28591).GetBytes(_packetString)

        End Set
    End Property
    Private Function NextPacketIDChar() As Char

        _pktID += 1
        _pktID = _pktID Mod 26
        Return Chr(_pktID + 65)
    End Function

    Public Property BytePacketBuffer() As Byte()
        Get
            Return _bytePacketBuffer
        End Get
        Set(ByVal Value As Byte())
            _bufferSize = Value.Length
            _bytePacketBuffer = Value
            _pktID = Value(0)

            _pktChecksum = Value(Value.Length - 2) * 256
            _pktChecksum += Value(Value.Length - 1)

            _packetString = System.Text.Encoding.ASCII.GetString(Value, 0, Value.Length)

            Dim t As String = System.Text.Encoding.ASCII.GetString(Value, 0, Value.Length - 3)
            If _useChecksum Then
                If CalcChecksum(t) <> _pktChecksum Then
                    Throw New Exception("Invalid checksum error:")
                End If
            End If

            _pktPayload = System.Text.Encoding.ASCII.GetString(Value, 1, Value.Length - 4)

        End Set
    End Property
    Public Property PacketString() As String
        Get
            Return _packetString
        End Get
        Set(ByVal Value As String)
            BytePacketBuffer = System.Text.Encoding.GetEncoding(28591).GetBytes(Value)
        End Set
    End Property

    Private Function getChecksumString(ByVal intvalue As Integer) As String

        Return ChrW(intvalue \ 256) & ChrW(intvalue Mod 256)
    End Function
    Private Function CalcChecksum(ByVal stringvalue As String) As Integer
        Dim sum As Integer = 0
        Dim count As Integer = 1

        For Each letter As Char In stringvalue
            sum = (sum + (Asc(letter) * count * 17)) Mod 65536
            count += 1
        Next
        Return sum
    End Function

End Class
