' Plays WAV clips from a folder beside the executable through the Windows CE PlaySound call, and
' speaks numbers by chaining recorded clips. Event methods such as good and bad play whichever
' file names populateSettings stored. voiceNumber splits a value into thousands, hundreds and a 0
' to 99 remainder, then hands the fraction to voiceEachDigit, which calls back into voiceNumber
' for each digit. Every path ends in sound, which filters the name and builds the full path before
' PlaySoundFile and PlayFileNameSoundToPlay check the file and call PlaySound.
Option Compare Text
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.IO

Public Class AudioClass

    ''' <summary>
    ''' Native PlaySound from coredll; no caller here looks at its return value.
    ''' </summary>
    <DllImport("coredll.dll")> _
    Public Shared Function PlaySound(ByVal szSound As String, ByVal hMod As IntPtr, ByVal flags As Integer) As Integer

    End Function

    Private _beepvolume As Integer
    ''' <summary>
    ''' File names for each event; an empty name or "none" keeps that event silent. Until
    ''' populateSettings runs they are Nothing, and sound reads their Length, so populateSettings
    ''' has to be called before the event methods.
    ''' </summary>
    Private _good, _bad, _NetAvail, _noNet, _noItem, _Alert As String
    Public Sub populateSettings(ByVal BeepVolume As Integer, ByVal Good As String, ByVal Bad As String, _
                    ByVal NoNet As String, ByVal NetAvail As String, ByVal NoItem As String, ByVal Alert As String)
        Try

            _beepvolume = BeepVolume
            _good = Good
            _bad = Bad
            _NetAvail = NetAvail
            _noNet = NoNet
            _noItem = NoItem
            _Alert = Alert

        Catch ex As Exception
            MsgBox("Populate sound settings error:" & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Folder name relative to ExePath; sound puts it between ExePath and the file name.
    ''' </summary>
    Dim _soundDirectory As String = "resources"
    Public Property SoundDirectory() As String
        Get
            Return _soundDirectory
        End Get
        Set(ByVal value As String)
            _soundDirectory = value
        End Set
    End Property

    Public ReadOnly Property ExePath() As String
        Get
            Return System.IO.Path.GetDirectoryName( _
                System.Reflection.Assembly.GetExecutingAssembly.Location)
        End Get
    End Property

#Region "play the sounds to react"
    Public Sub bad()

        sound(_bad)

    End Sub
    Public Sub good()

        sound(_good)

    End Sub
    Public Sub NetAvail()
        sound(_NetAvail)
    End Sub
    Public Sub NoNet()
        sound(_noNet)
    End Sub
    Public Sub NoItem()
        sound(_noItem)
    End Sub
    Public Sub Alert()
        sound(_Alert)
    End Sub
    Public Sub VoicePoint()
        sound("point.wav")
    End Sub


    ''' <summary>
    ''' Each thread is handed its own number, so a second call cannot replace the first's.
    ''' </summary>
    Public Sub VoiceNumberBackground(ByVal numberToSay As Double)
        Dim thread As New System.Threading.Thread(AddressOf VoiceNumberBackground)
        thread.Start(numberToSay)
    End Sub

    ''' <summary>
    ''' Thread entry point: the boxed Double given to Start is converted back here and spoken
    ''' synchronously on the worker thread.
    ''' </summary>
    Private Sub VoiceNumberBackground(ByVal numberToSay As Object)
        voiceNumber(CDbl(numberToSay))
    End Sub

    ''' <summary>
    ''' Example: 1234.5 calls voiceNumber(1) and says thousand. Then 234.5 calls voiceNumber(2) and
    ''' says hundred. Then 34.5 plays 34.wav, and its fraction becomes 5000, trimmed to 5, so
    ''' voiceEachDigit says point and 5.wav.
    ''' </summary>
    Public Sub voiceNumber(ByVal numberToSay As Double)
        If numberToSay < 0 Then Exit Sub
        ' Floor is used rather than CInt, so 2.7 speaks as 2 and the .7 is kept for the decimal
        ' part.
        Dim intValue As Integer = CInt(Math.Floor(numberToSay))
        If intValue > 999 Then ' say #,000
            Dim thous As Integer = CInt(Math.Floor(intValue / 1000) * 1000)
            voiceNumber(thous / 1000)
            SayThousand()
            ' The remainder keeps the fraction, so decimals are spoken only once the value reaches
            ' the 0 to 99 branch; an exact 1000 stops after thousand.
            If numberToSay > thous Then voiceNumber(numberToSay - thous)
            Exit Sub
        ElseIf intValue > 99 Then  ' say '#,00
            Dim huns As Integer = CInt(Math.Floor(intValue / 100) * 100)
            voiceNumber(huns / 100)
            SayHundred()
            If numberToSay > huns Then voiceNumber(numberToSay - huns)
            Exit Sub
        Else
            ' integer part is 0 to 99.
            sound(intValue.ToString & ".wav", False)
            ' Four decimal places, rounded by CInt. Example: 3.25 gives 2500 and 3.05 gives 0500,
            ' and the loop below drops trailing zeros to leave 25 and 05.
            Dim decimalDigits As String = CInt(numberToSay * 10000 - intValue * 10000).ToString("0000")
            Dim decimalString As String = ""

            Dim ignoreZeros As Boolean = True
            ' Walks from right to left, skipping zeros until the first nonzero digit, so only
            ' trailing zeros are dropped.
            For i As Integer = decimalDigits.Length - 1 To 0 Step -1
                If decimalDigits.Chars(i) = "0" And ignoreZeros = True Then
                    Continue For
                Else
                    decimalString = decimalDigits.Chars(i) & decimalString
                    If ignoreZeros = True Then
                        ignoreZeros = False ' no longer ignore zeros
                    End If
                End If
            Next
            ' A whole number leaves an empty string, so no point is spoken.
            If decimalString.Length > 0 Then
                voiceEachDigit(decimalString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Says "point", then each digit through voiceNumber, trailing zeros left out. Any exception
    ''' ends the speech silently.
    ''' </summary>
    Public Sub voiceEachDigit(ByVal decimalValue As String)
        ' say digit 0-9

        Try

            Dim str As String = decimalValue
            Dim str2 As String = ""
            For i As Integer = str.Length - 1 To 0 Step -1
                If str.Chars(i) <> "0" OrElse str2.Length > 0 Then
                    str2 = str.Chars(i) & str2
                End If
            Next
            SayPoint()
            For i As Integer = 0 To str2.Length - 1
                ' Each character is a single digit from 0 to 9, so voiceNumber plays that digit's
                ' clip and finds no fraction to speak.
                voiceNumber(Double.Parse(str2.Chars(i)))
            Next
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SayMillion()
        sound("million.wav", False)
    End Sub
    Public Sub SayThousand()
        sound("thousand.wav", False)
    End Sub
    Public Sub SayHundred()
        sound("hundred.wav", False)
    End Sub
    Public Sub SayPoint()
        sound("point.wav", False)
    End Sub


    Public Sub sound(ByVal soundString As String) 'play the sound in the background
        sound(soundString, True)
    End Sub
    ''' <summary>
    ''' Number speech passes False so each clip finishes before the next starts and the pieces play
    ''' in order.
    ''' </summary>
    Public Sub sound(ByVal soundString As String, ByVal background As Boolean)


        If soundString.Length > 0 Then
            ' Because of Option Compare Text, none is skipped in any capitalisation; names without
            ' a .wav ending are ignored with no message.
            If soundString <> "none" Then
                If soundString.ToLower.EndsWith(".wav") Then


                    ' Example: good.wav with the default folder becomes the exe folder, then
                    ' \resources\good.wav.
                    PlaySoundFile(ExePath & "\" & SoundDirectory & "\" & soundString, background)
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' A missing file is reported with a message box, not an exception.
    ''' </summary>
    Public Sub PlaySoundFile( _
  ByVal StrFilename As String, ByVal background As Boolean)
        ' Play WAV file using SND flags.
        ' First, test if file exists.
        If File.Exists(StrFilename) = True Then
            ' Play file.
            PlayFileNameSoundToPlay(StrFilename, background)
        Else
            ' File doesn't exist.
            MsgBox("Missing " + StrFilename + " sound file.")
        End If
    End Sub

    Private Sub PlayFileNameSoundToPlay( _
     ByVal StrFilename As String, ByVal background As Boolean)
        Dim nAsynchronous As Integer
        Dim nSoundFile As Integer
        Dim flags As Integer
        ' These are the Win32 SND_ASYNC and SND_FILENAME flags: the first makes the call return
        ' without waiting for playback, the second marks szSound as a file path.
        nAsynchronous = &H1
        nSoundFile = &H20000

        flags = 0
        If background Then
            flags = nAsynchronous
        End If
        ' Example: background True gives &H20001, False gives &H20000.
        flags = flags Or nSoundFile

        Try

            If File.Exists(StrFilename) Then
                PlaySound(StrFilename, IntPtr.Zero, flags)
            Else
                MsgBox("Missing " + StrFilename + " sound file.")
            End If
        Catch ex As Exception
            MsgBox("Sound Error:" & ex.Message)
        End Try

    End Sub
#End Region

End Class
