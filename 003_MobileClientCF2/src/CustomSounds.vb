' Lets the user choose which .wav file plays for each event and set a volume from 0 to 10, all
' kept through options.ReadVar and options.WriteVar. Each time the form gains focus it reloads the
' saved values and refills the list with the .wav files in the resources folder beside the
' executable. Picking a list entry plays it, and each select button copies that entry into its
' event's text box. OK saves every box and then calls InitSounds, while Cancel only hides the
' form.
Imports Microsoft.WindowsCE.Forms

Public Class CustomSounds
    ''' <summary>
    ''' Reloading on every focus means edits that were not saved with OK are replaced by the stored
    ''' values when the form comes back.
    ''' </summary>
    Private Sub CustomTone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ReloadControls()
    End Sub

    Public Sub ReloadControls()
        Try
            txtVolume.Text = options.ReadVar("Volume")
            txtGood.Text = options.ReadVar("wavGood")
            txtBad.Text = options.ReadVar("wavBad")
            txtNetAvail.Text = options.ReadVar("wavNetAvail")
            txtNoNet.Text = options.ReadVar("wavNoNet")
            txtNoItem.Text = options.ReadVar("wavNoItem")
            txtAlert.Text = options.ReadVar("wavAlert")

            ' The list is hidden while it is cleared and refilled, and shown again afterwards.
            lstWavFiles.Visible = False
            lstWavFiles.Items.Clear()

            ' A missing or unreadable folder only shows a message here, so the list is still made
            ' visible, though empty.
            Try
                ' The folder is _baseDir plus "\" plus _subDir, for example "\App\resources". Only
                ' bare file names are listed, and play joins them back onto that same folder.
                Dim types() As String = System.IO.Directory.GetFiles((_baseDir & "\" & _subDir), "*.wav")
                For Each file As String In types
                    lstWavFiles.Items.Add(System.IO.Path.GetFileName(file))
                Next
            Catch ex As Exception
                MsgBox("Error:" & ex.Message)
            End Try

            lstWavFiles.Visible = True

        Catch e As Exception

        End Try

    End Sub

    Private Sub CustomTone_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ControlBox = False
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    Private Sub cmdSaveVolume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' A bad volume is reported and left unsaved, but the wave file names below are still
            ' written. InitSounds runs after the save even when one of the writes threw.
            If Validatevolume() Then
                options.WriteVar("Volume", txtVolume.Text)
            End If
            options.WriteVar("wavBad", txtBad.Text)
            options.WriteVar("wavGood", txtGood.Text)
            options.WriteVar("wavNetAvail", txtNetAvail.Text)
            options.WriteVar("wavNoNet", txtNoNet.Text)
            options.WriteVar("wavNoItem", txtNoItem.Text)
            options.WriteVar("wavAlert", txtAlert.Text)
        Catch ex As Exception
            ReportMsg("Save volume:" & ex.Message)
        End Try

        InitSounds()
    End Sub

    Function Validatevolume() As Boolean
        Dim ret As Boolean = False

        Try
            If (IsNumeric(txtVolume.Text)) Then
                ' A decimal such as "5.5" passes IsNumeric, but Convert.ToInt32 throws on it, so
                ' the catch below gives the same message and returns False.
                Dim vol As Integer = Convert.ToInt32(txtVolume.Text)
                ' The range includes both ends, so "0" and "10" pass and "11" is rejected.
                If (vol >= 0 And vol <= 10) Then
                    ret = True
                Else
                    ReportMsg("Please enter a number from 0 to 10 in the volume box.")
                End If
            Else
                ReportMsg("Please enter a number from 0 to 10 in the volume box.")
            End If
        Catch ex As Exception
            ReportMsg("Please enter a number from 0 to 10 in the volume box.")
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Splits on apostrophes, so "440'880" gives two numeric parts and returns True, while "440'x"
    ''' returns False. Each non-numeric part raises its own message, an empty string returns False,
    ''' and any exception leaves the result at False.
    ''' </summary>
    Function ToneListIsNumeric(ByVal tones As String) As Boolean
        Dim response As Boolean = False
        Dim retval As Boolean = False

        Try
            If tones.Length > 0 Then
                Dim tone As String
                For Each tone In tones.Split("'"c)
                    If Not (IsNumeric(tone)) Then
                        ReportMsg("Make sure all tones are numbers.")
                        retval = True
                    End If
                Next
            Else
                ReportMsg("Please enter at least one note. ie 440")
                retval = True
            End If

            response = Not (retval)
        Catch ex As Exception

        End Try

        Return response
    End Function

    Private Sub btnSelectGood_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectGood.Click
        ' SelectedIndex is -1 when nothing is selected, so the box keeps its value. The same guard
        ' appears in each select and play handler.
        If (lstWavFiles.SelectedIndex >= 0) Then
            txtGood.Text = lstWavFiles.Text
        End If
    End Sub

    Private Sub btnSelectBad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBad.Click
        If (lstWavFiles.SelectedIndex >= 0) Then
            txtBad.Text = lstWavFiles.Text
        End If
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayGood.Click
        If (lstWavFiles.SelectedIndex >= 0) Then
            play(lstWavFiles.Text)
        End If
    End Sub

    ''' <summary>
    ''' Selecting an entry plays it at once, and btnPlay plays the current selection again.
    ''' </summary>
    Private Sub lstWavFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstWavFiles.SelectedIndexChanged
        If (lstWavFiles.SelectedIndex >= 0) Then
            play(lstWavFiles.Text)
        End If
    End Sub

    Private _subDir As String = "resources"
    ''' <summary>
    ''' Found once, when the form is created, from the folder of the running assembly.
    ''' </summary>
    Private _baseDir As String = System.IO.Path.GetDirectoryName((System.Reflection.Assembly.GetExecutingAssembly.Location))
    ''' <summary>
    ''' Changing SubDir moves both the listing and playback, and the list is refilled at the next
    ''' ReloadControls.
    ''' </summary>
    Property SubDir() As String
        Get
            Return _subDir
        End Get
        Set(ByVal value As String)
            _subDir = value
        End Set
    End Property

    Public Sub play(ByVal filename As String)
        With Soundplayer
            ' The name from the list or box is combined with the same folder that ReloadControls
            ' listed.
            .PlaySoundFile(System.IO.Path.Combine(System.IO.Path.Combine(_baseDir, _subDir), filename), True)
        End With
    End Sub

    Private Sub btnNetAvail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNetAvail.Click
        If (lstWavFiles.SelectedIndex >= 0) Then
            txtNetAvail.Text = lstWavFiles.Text
        End If
    End Sub

    Private Sub btnNoNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoNet.Click
        If (lstWavFiles.SelectedIndex >= 0) Then
            txtNoNet.Text = lstWavFiles.Text
        End If
    End Sub

    Private Sub btnNoItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoItem.Click
        If (lstWavFiles.SelectedIndex >= 0) Then
            txtNoItem.Text = lstWavFiles.Text
        End If
    End Sub

    Private Sub btnAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlert.Click
        If (lstWavFiles.SelectedIndex >= 0) Then
            txtAlert.Text = lstWavFiles.Text
        End If
    End Sub
End Class
