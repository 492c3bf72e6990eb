' Appends timestamped lines to a text file that is trimmed each time it is opened. The constructor
' opens it with a 200000-character cap and writes a start banner. Write only outputs while the log
' is open and a writer exists; it serialises callers with a lock, flushes every line and swallows
' all errors. Close writes an ending banner, closes the writer and marks the log shut, after which
' Write does nothing until Reopen repeats the open with the last cap.
Option Compare Text
Option Explicit On 
Option Strict On

Imports System.IO

Public Class log
    Dim _logfile As String
    Dim _truncateBytes As Integer
    Dim sw As StreamWriter = Nothing
    Private ReadOnly _writeLock As New Object

#Region "Properties"
    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return (_open)
        End Get
    End Property

    Public ReadOnly Property LogFile() As String
        Get
            Return _logfile
        End Get
    End Property

    Dim _open As Boolean
#End Region


    Public Sub New(ByVal logfile As String)


        ' An empty path is rejected with an ArgumentException.
        If logfile.Length > 0 Then
            Me._logfile = logfile

            'Open the log file, truncating if necessary
            OpenTruncate(Me._logfile, 200000)
            Me.Write("**          **          **          **")
            Me.Write("Log session started")
        Else
            Throw New System.ArgumentException("Invalid logfile:'" + logfile + "'")
        End If
    End Sub

    Public Sub Write(ByVal strValue As String)
        Try
            If _open = True Then
                SyncLock _writeLock
                    If Not sw Is Nothing Then
                        sw.WriteLine(Now.ToString("MM/dd hh:mm:ss:ff > ") + strValue)
                        sw.Flush()
                    End If
                End SyncLock
            End If
        Catch ex As Exception
            'Never allow an exception to get to the outside world, as 
            'logging has left the door open to expensive operations.
        End Try
    End Sub

    Public Sub Reopen()
        OpenTruncate(_logfile, _truncateBytes)
    End Sub

    ''' <summary>
    ''' Keeps only the last bytes characters: a 250000-character file opened with 200000 loses its
    ''' first 50000. The trimmed text is rewritten before the append writer is opened.
    ''' </summary>
    Public Sub OpenTruncate(ByVal lf As String, ByVal bytes As Integer)
        Dim strCurent As String

        _truncateBytes = bytes

        If File.Exists(lf) Then
            Using sr As New StreamReader(lf)
                strCurent = sr.ReadToEnd
            End Using
            If strCurent.Length > _truncateBytes Then
                strCurent = strCurent.Remove(0, strCurent.Length - _truncateBytes)

                Using sw As New StreamWriter(lf)
                    sw.Write(strCurent)
                End Using
            End If
        Else
            Using sw As New StreamWriter(lf)
                sw.Write("New log file created.")
            End Using
        End If

        ' Assigns the field writer in append mode; the Using blocks above declare their own local
        ' writers with the same name.
        sw = New StreamWriter(lf, True)
        _open = True
    End Sub

    Public Sub Close()
        Try
            If Not sw Is Nothing Then
                ' These run before _open is cleared, so the ending banner is still written.
                write("Log session ending.")
                write(":)")
                sw.Close()
            End If
        Catch ex As Exception

        End Try
        _open = False
    End Sub

End Class
