' Lists saved sessions from the save-point folder for the user to pick one. LoadListBox, called by
' the two buttons, rebuilds _ssList and the list box together from Detail…data.xml files. It keeps
' only sessions whose receiving flag matches the requested mode. OK copies the selected session's
' ID into ChosenSessionID and closes, while Cancel closes without touching it, so a caller reads
' ChosenSessionID after the form closes and sees 0 when nothing was chosen.
Option Compare Text
Public Class ChooseData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Read once, when the form is constructed, from the SavePointDir setting.
    ''' </summary>
    Public SpDir As String = options.ReadVar("SavePointDir")
    ''' <summary>
    ''' Parallel to ListBox1.Items: the same index in both refers to the same session, which
    ''' cmdOK_Click relies on.
    ''' </summary>
    Private _ssList As New List(Of SessionSummary)
    Public ChosenSessionID As Integer = 0

Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
      If ListBox1.SelectedIndex < 0 Then    'nothing is selected
        ReportMsg("Please select a session. Or click cancel.")
            Return
        End If
    ' Valid only because LoadListBox adds to _ssList and ListBox1 in the same order.
    ChosenSessionID = _ssList(ListBox1.SelectedIndex).SessionID
    _ssList(ListBox1.SelectedIndex).GlobalSessionID = ChosenSessionID
    Me.Close()
End Sub

   Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
      Close()
   End Sub

   Private Sub ChooseData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MinimizeBox = False
        MaximizeBox = False
        ControlBox = False
        WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub


    Public Sub LoadListBox(ByVal recvMode As Boolean)
        ListBox1.Items.Clear()
        _ssList = New List(Of SessionSummary)
        If recvMode Then
            LabelSessionType.Text = "Saved Receiving Sessions"
        Else
            LabelSessionType.Text = "Saved Inventory Sessions"
        End If

        ' Matches names like Detail12data.xml; the .xml test is case-insensitive under Option
        ' Compare Text. A missing SpDir makes GetFiles throw.
        For Each file As String In System.IO.Directory.GetFiles(SpDir, "Detail*.*")
            If System.IO.Path.GetExtension(file) = ".xml" Then ' look for XML files.
                ' EndsWith is a String method, so unlike the = test above it is case-sensitive
                ' regardless of Option Compare Text.
                If System.IO.Path.GetFileNameWithoutExtension(file).EndsWith("data") Then
                    Dim ss As New SessionSummary(file)
                    If ss.SessionID > 0 Then

                        ' ReadAttributesFromSPFile runs before ReceivingMode, DateStamp and the
                        ' counts are read below.
                        ss.ReadAttributesFromSPFile()
                        If recvMode = ss.ReceivingMode Then ' same window.
                            _ssList.Add(ss)
                            ' Pads the ID with spaces and cuts it to four characters, so ID 7
                            ' shows as "7   " and the date columns line up.
                            ListBox1.Items.Add((ss.SessionID & "   ").Substring(0, 4) & _
                                       " " & ss.DateStamp.ToShortDateString & "-" & _
                                         ss.DateStamp.ToShortTimeString & " Scanned " & ss.ItemsScannedCount & " of " & ss.ItemCount)
                        End If

                    End If
                End If
            End If

        Next

        ' Preselects the last entry, and OK is enabled only when there is something to choose.
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedItem = ListBox1.Items(ListBox1.Items.Count - 1)
            cmdOK.Enabled = True
        Else
            cmdOK.Enabled = False
        End If
    End Sub

    Private Sub btnLoadRecv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadRecv.Click
        LoadListBox(True)
    End Sub

    Private Sub btnLoadInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadInventory.Click
        LoadListBox(False)
    End Sub
End Class
