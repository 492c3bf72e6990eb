Option Compare Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.Security.Cryptography

''' <summary>
''' One setting, serialized with Key and value as XML attributes of its element.
''' </summary>
<System.Serializable()> _
Public Class V
    <XmlAttribute()> Public Key As String
    <XmlAttribute()> Public value As String
End Class


''' <summary>
''' All settings are loaded into _vars once, in the constructor. Reads come from memory, and writes
''' save the whole list back to the same file.
''' </summary>
Public Class Mvm
    Private _filename As String = ""
    Private _encrypt As Boolean
    Private _vars As List(Of V)
    ''' <summary>
    ''' When False, WriteVar changes only memory, and PutVars must be called to save.
    ''' </summary>
    Public PutAfterWrite As Boolean = True
    Public Sub New(ByVal filename As String, ByVal encrypt As Boolean)
        ' An empty name is reported but construction continues with _encrypt False. The name is
        ' then always combined with the executable's directory, whichever branch ran.
        If filename.Length = 0 Then
            ReportError("Invalid filename for vars specified.")
        Else
            _encrypt = encrypt
            _filename = filename
        End If
        Dim dirname As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
        _filename = Path.Combine(dirname, filename)

        ' A missing file is shown in a message box and then thrown, so no Mvm exists without
        ' loaded vars.
        If Not File.Exists(_filename) Then
            MsgBox("File name not found:" & _filename)
            Throw New Exception("Variables file '" & _filename & " does not exist.")
        End If
        _vars = GetVars(_filename, encrypt)

    End Sub
    Private Function Deserialize(ByVal filename As String) As List(Of V)
        ' FileMode.Open throws if the file is missing.
        Using fs As System.IO.FileStream = File.Open(filename, FileMode.Open)
            Dim ser As New XmlSerializer(GetType(List(Of V)))
            Return DirectCast(ser.Deserialize(fs), List(Of V))
        End Using


    End Function
    Private Sub Serialize(ByVal filename As String, ByVal obj As List(Of V))

        ' FileMode.Create truncates or creates the file, so the whole list replaces what was
        ' there.
        Using fs As System.IO.FileStream = File.Open(filename, FileMode.Create)
            Dim ser As New XmlSerializer(GetType(List(Of V)))
            ser.Serialize(fs, obj)
        End Using

    End Sub
    ''' <summary>
    ''' Option Compare Text makes this comparison case-insensitive, so "yes" also counts as True. A
    ''' missing key reads as "", which gives False.
    ''' </summary>
    Public Function Readboolean(ByVal key As String) As Boolean
        Return ReadVar(key) = "Yes"
    End Function

    ''' <summary>
    ''' Scans the whole list, so when a key appears twice the last entry's value is returned. Key
    ''' matching ignores case, and a missing key returns "".
    ''' </summary>
    Public Function ReadVar(ByVal Key As String) As String

        Dim Value As String = ""
        Try
            For Each vr As V In _vars
                If vr.Key = Key Then
                    Value = vr.value
                End If
            Next
        Catch ex As Exception
            ReportError("Read var Error: " & ex.Message)
        End Try

        Return Value
    End Function
    Public Sub WriteVar(ByVal key As String, ByVal value As String)

        Dim FoundIt As Boolean = False
        Dim needsWrite As Boolean = False
        Try
            ' Updates every entry with a matching key, not just the first. A new entry is appended
            ' only when none matched.
            For Each vr As V In _vars
                If vr.Key = key Then
                    FoundIt = True
                    ' Under Option Compare Text a change of case alone counts as equal, so it is
                    ' neither stored nor saved.
                    If vr.value <> value Then
                        vr.value = value
                        needsWrite = True
                    End If
                End If
            Next
            If Not FoundIt Then
                Dim vr As New V
                vr.Key = key
                vr.value = value
                _vars.Add(vr)
                needsWrite = True
            End If
            If PutAfterWrite Then
                If needsWrite Then
                    PutVars()
                End If
            End If

        Catch ex As Exception
            ReportError("Write var Error: file " & _filename & " encrypt:" & _encrypt & ":" & ex.Message)
        End Try
    End Sub
    Public Sub WriteVar(ByVal key As String, ByVal value As Boolean)
        ' Compares with the current boolean first. For example, with a missing key and value
        ' False, Readboolean gives False, so nothing is written and the key stays absent.
        If Readboolean(key) <> value Then
            If value Then
                WriteVar(key, "Yes")
            Else
                WriteVar(key, "No")
            End If
        End If

    End Sub

    Public Sub PutVars()
        PutVars(_filename, _encrypt, _vars)
    End Sub
    Public Sub PutVars(ByVal filename As String, ByVal encrypt As Boolean, ByVal varlist As List(Of V))
        ' The format written must match what GetVars is given for encrypt on the next load.
        If encrypt Then
            EncryptAndSerialize(filename, varlist)
        Else
            Serialize(filename, varlist)
        End If

    End Sub
    Public Function GetVars(ByVal filename As String, ByVal encrypt As Boolean) As List(Of V)
        If encrypt Then
            Return DecryptAndDeserialize(filename)
        End If
        Return Deserialize(filename)

    End Function
    ' The encryption methods should be in the serialize and deserialize
    ' so we it is impossible to use then inconsistently...
    Private Sub EncryptAndSerialize(ByVal filename As String, ByVal varlist As List(Of V))
        Dim cryptodes As New DESCryptoServiceProvider
        cryptodes.Key = System.Text.ASCIIEncoding.ASCII.GetBytes("CHANGEME")
        cryptodes.IV = System.Text.ASCIIEncoding.ASCII.GetBytes("12345678")
        Dim encryptor As ICryptoTransform = cryptodes.CreateEncryptor(cryptodes.Key, cryptodes.IV)

        Using fs As System.IO.FileStream = File.Open(filename, FileMode.Create)
            ' The CryptoStream is disposed before the file stream, which flushes the final cipher
            ' block into the file before it closes.
            Using cs As New CryptoStream(fs, encryptor, CryptoStreamMode.Write)
                Dim ser As New XmlSerializer(GetType(List(Of V)))
                ser.Serialize(cs, varlist)
            End Using

        End Using

    End Sub
    Private Function DecryptAndDeserialize(ByVal filename As String) As List(Of V)
        Dim cryptodes As New DESCryptoServiceProvider
        ' Must use the same key and IV as EncryptAndSerialize, or deserialization fails.
        cryptodes.Key = System.Text.ASCIIEncoding.ASCII.GetBytes("CHANGEME")
        cryptodes.IV = System.Text.ASCIIEncoding.ASCII.GetBytes("12345678")
        Dim decryptor As ICryptoTransform = cryptodes.CreateDecryptor(cryptodes.Key, cryptodes.IV)

        Using fs As System.IO.FileStream = File.Open(filename, FileMode.Open)
            Using cs As New CryptoStream(fs, decryptor, CryptoStreamMode.Read)
                Dim ser As New XmlSerializer(GetType(List(Of V)))
                ' Returning from inside the Using blocks still disposes both streams.
                Return DirectCast(ser.Deserialize(cs), List(Of V))
            End Using
        End Using



    End Function
End Class
