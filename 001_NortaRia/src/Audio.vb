' Plays tone sequences and sound files through the device. The preset good and bad tone lists and
' the default volume are fixed by the constructor. Each beep overload fills in defaults and passes
' down to the per-tone overload, which plays only while the public Intermec flag is True.
Option Strict Off
Imports Intermec.Device.Audio
Public Class Audio

#Region "Member Variables"
    Private _beepvolume As Short

    Private _beepGood As String
    Private _beepBad As String

#End Region
#Region "Member Properties"

#End Region

#Region "Constructor"
    Public Sub New(ByVal BeepVolume As Integer, ByVal BeepGood As String, ByVal BeepBad As String)
        ' CShort throws OverflowException for a volume outside the Short range, so the object is
        ' never created.
        _beepvolume = CShort(BeepVolume)
        _beepGood = BeepGood
        _beepBad = BeepBad
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Quick bad beep.
    ''' </summary>
    Public Sub BeepBad()
        beep(_beepBad)
    End Sub

    ''' <summary>
    ''' Quick good beep.
    ''' </summary>
    Public Sub BeepGood()
        beep(_beepGood)
    End Sub

    Public Sub beep(ByVal tonelist As String)
        beep(tonelist, _beepvolume)
    End Sub
    Public Sub beep(ByVal tonelist As String, ByVal volume As Integer)
        beep(tonelist, 100, volume)
    End Sub

    ''' <summary>
    ''' Option Strict Off lets each comma-separated piece convert implicitly to Integer. For
    ''' "440,880", two tones play in order. A piece that does not convert throws, which ends the
    ''' loop silently and skips the rest of the list.
    ''' </summary>
    Public Sub beep(ByVal ToneList As String, ByVal Duration As Integer, ByVal volume As Integer)

        Dim myTone As Integer
        Try

            For Each myTone In ToneList.Split(",")
                beep(myTone, Duration, volume)
            Next
        Catch exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Intermec defaults to False, so callers must set it before any tone is played.
    ''' </summary>
    Public Sub beep(ByVal Tone As Integer, ByVal Duration As Integer, ByVal Volume As Integer)
        If Intermec Then
            Dim TestTone As New Global.Intermec.Device.Audio.Tone(Tone, Duration, Volume)
            TestTone.Play()
        End If

    End Sub

#End Region
#Region "PlaySound"
    Public Declare Function PlaySound Lib "coredll.dll" Alias "PlaySound" (ByVal szSound As String, ByVal hMod As IntPtr, ByVal flags As Int32) As Int32
    ''' <summary>
    ''' The declared API function and this Sub share the name PlaySound. The three-argument call
    ''' below resolves to the API, and any exception is ignored.
    ''' </summary>
    Public Sub PlaySound(ByVal strFileName As String)
        Const SND_FILENAME As Int32 = &H20000
        Try
            ' Without SND_ASYNC (&H1) this call returns only after the sound finishes.
            PlaySound(strFileName, IntPtr.Zero, SND_FILENAME)

        Catch ex As Exception

        End Try
    End Sub
#End Region
    Public Intermec As Boolean
End Class
