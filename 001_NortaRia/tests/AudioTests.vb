Imports System.Runtime.InteropServices

Public Class AudioTests
    ''' <summary>
    ''' dup, dup2 and close come from the C library and let TonesPlayed point file descriptor 2
    ''' (standard error) at a file and later point it back.
    ''' </summary>
    <DllImport("libc")>
    Private Shared Function dup(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function dup2(ByVal oldfd As Integer, ByVal newfd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function close(ByVal fd As Integer) As Integer
    End Function

    ''' <summary>The lines the native tone stand-in prints to standard error while play runs.</summary>
    Private Shared Function TonesPlayed(ByVal play As Action) As String()
        ' Standard error goes to a temporary file while play runs. Only the lines that start with
        ' "PlayTone:" are kept, so other output on standard error does not change the result.
        Dim file As String = Path.GetTempFileName()
        Using fs As New FileStream(file, FileMode.Create)
            ' This keeps a copy of the real standard error so that it can be put back afterwards.
            Dim saved As Integer = dup(2)
            dup2(CInt(fs.SafeFileHandle.DangerousGetHandle()), 2)
            Try
                play()
            Finally
                ' Standard error is restored in Finally, so later output reaches it even if play
                ' throws, and the saved copy is then closed.
                dup2(saved, 2)
                close(saved)
            End Try
        End Using
        Dim lines() As String = IO.File.ReadAllLines(file)
        IO.File.Delete(file)
        Return Array.FindAll(lines, Function(l) l.StartsWith("PlayTone:"))
    End Function

    <Theory>
    <InlineData("800,1200", "PlayTone: 800 Hz 100 ms volume 6|PlayTone: 1200 Hz 100 ms volume 6")>
    <InlineData("400,x,300", "PlayTone: 400 Hz 100 ms volume 6")>
    Public Sub ToneListPlaysInTurnUpToANonNumericEntry(ByVal list As String, ByVal expected As String)
        Dim sound As New Audio(6, list, "")
        sound.Intermec = True
        ' Each expected value splits on "|" into one line per tone. For "400,x,300" only 400
        ' plays, because the list stops at x.
        Assert.Equal(expected.Split("|"c), TonesPlayed(AddressOf sound.BeepGood))
    End Sub

    <Fact>
    Public Sub TonesPlayOnlyWhenIntermecIsSet()
        Dim sound As New Audio(6, "", "500")
        ' Intermec has not been set yet, so BeepBad writes no tone line.
        Assert.Empty(TonesPlayed(AddressOf sound.BeepBad))
        sound.Intermec = True
        Assert.Equal({"PlayTone: 500 Hz 100 ms volume 6"}, TonesPlayed(AddressOf sound.BeepBad))
    End Sub
End Class
