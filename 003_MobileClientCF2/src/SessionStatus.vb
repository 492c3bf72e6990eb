' Keeps a session state in a small text file: ForceSession writes the state on the first line and
' the current time on the second, and SessionStateIs reads back only the first line. Option
' Compare Text makes that state comparison ignore case. A missing file counts as not being in any
' state.
Option Compare Text
Imports System.IO
Public Class SessionStatus
    Private _sessionfile As String = "session.txt"
    Public Sub New(ByVal SessionFile As String)
        _sessionfile = SessionFile
    End Sub
    Public Function SessionFileExists() As Boolean
        Return File.Exists(_sessionfile)
    End Function
    Public Function SessionStateIs(ByVal State As String) As Boolean
        If File.Exists(_sessionfile) Then
            Using sessionreader As New StreamReader(_sessionfile)
                If sessionreader.ReadLine() = State Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Else
            Return False
        End If
    End Function

    Public Sub SetSession(ByVal state As String)
        ' might have business rules for changing
        ForceSession(state)
    End Sub
    Public Sub ForceSession(ByVal state As String)
        ' Passing False overwrites rather than appends, so only the latest state is kept.
        Using sessionWriter As New IO.StreamWriter(_sessionfile, False)
            sessionWriter.WriteLine(state)
            sessionWriter.WriteLine(Now.ToString)
        End Using
    End Sub

End Class
