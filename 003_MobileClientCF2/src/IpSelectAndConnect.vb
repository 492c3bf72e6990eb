' A dialog for choosing the last part of a host address and connecting to it. On load, a label
' shows the first three parts and a text box shows the last part of the initial host name. OK
' joins the two, checks the last part lies in 1–254, connects through the shared HostPort and, on
' success, saves the address as "Hostname" and closes. The up/down buttons step the number through
' changevalue.
Option Explicit On 

Public Class IPSelectAndConnect
    Public OK As Boolean = False

    ''' <summary>
    ''' _hostNameSelected starts as the passed host name, so HostNameSelected still returns it if no
    ''' connect succeeds.
    ''' </summary>
    Sub New(ByVal hp As HostPort, ByVal hostname As String, ByVal port As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _port = port
        _initialHostName = hostname
        _hostNameSelected = hostname
        _HP = hp

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public ReadOnly Property ConnectionSuccessful() As Boolean
        Get
            Return _connectionSuccessful
        End Get
    End Property

    Dim _HP As New HostPort()
    Dim _initialHostName As String
    Dim _connectionSuccessful As Boolean
    ''' <summary>
    ''' Set while a connect runs; needed because DoEvents lets a second OK click be handled before
    ''' the first returns.
    ''' </summary>
    Dim _connectInProgress As Boolean
    Dim _hostNameSelected As String
    Dim _port As Integer = 0

    Public ReadOnly Property HostNameSelected() As String
        Get
            Return _hostNameSelected
        End Get
    End Property

    Private Sub IPSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LabelAddressFirstThree.Text = MyAddressFirstThree()
        TextBoxAddress4.Text = AddressLastOne(_initialHostName)
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        OK = False
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim ip As String
        If _connectInProgress Then Exit Sub
        _connectInProgress = True
        Try
            ' The label and box text are joined with no separator added, so any dots must already
            ' be in the label text.
            ip = LabelAddressFirstThree.Text & TextBoxAddress4.Text
            If TextBoxAddress4.Text.Length > 0 Then

                'Check that last part is number and under 255
                If IsNumeric(TextBoxAddress4.Text) Then
                    ' IsNumeric also accepts text such as "1.5", which makes Integer.Parse throw;
                    ' the Catch below reports that.
                    Dim i As Integer = Integer.Parse(TextBoxAddress4.Text)
                    If i > 254 Then
                        MsgBox("Please enter a number below 255")
                    Else
                        If i < 1 Then
                            MsgBox("Please enter a number higher than 0")
                        Else

                            lblConnectOK.Text = "Please wait up to 30 seconds..."
                            ' Lets the label repaint before the blocking connect call.
                            Application.DoEvents()
                            Dim dotCount As Integer = 0
                            Dim ch As Char
                            For Each ch In ip.ToCharArray
                                If ch = "."c Then dotCount += 1
                            Next

                            ' For example, "192.168.1." plus "20" has three dots and goes to
                            ' connectDirect; any other dot count uses connect.
                            If dotCount = 3 Then
                                _connectionSuccessful = _HP.connectDirect(ip, _port)
                            Else
                                _connectionSuccessful = _HP.connect(ip, _port)
                            End If


                            If _connectionSuccessful Then options.WriteVar("Hostname", ip) : _hostNameSelected = ip Else lblConnectOK.Text = "Connect did not succeed."
                        End If

                    End If
                Else
                    MsgBox("Please enter a number")
                End If
            Else
                MsgBox("Please enter a number.")
            End If
        Catch ex As Exception
            ReportError("Connect error: " & ex.Message)
        End Try
        ' Cleared after the Try so an exception does not block later clicks.
        _connectInProgress = False
        ' A failed or rejected attempt leaves the dialog open for another try.
        If _connectionSuccessful Then Me.Close()
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        TextBoxAddress4.Text = changevalue(True, TextBoxAddress4.Text)
    End Sub
    ''' <summary>
    ''' Non-numeric text gives 100 with no step. Results are clamped to 1–254, so "254" stepped up
    ''' stays "254" and "0" stepped down gives "1".
    ''' </summary>
    Public Function changevalue(ByVal Up As Boolean, ByVal stringvalue As String) As String
        Dim i As Integer = 100
        If IsNumeric(stringvalue) Then
            i = Integer.Parse(stringvalue)
            If (Up) Then
                i += 1
            Else
                i -= 1
            End If
        Else
            i = 100
        End If

        If i < 1 Then i = 1
        If i > 254 Then i = 254

        Return i.ToString

    End Function

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        TextBoxAddress4.Text = changevalue(False, TextBoxAddress4.Text)
    End Sub

    Private Sub TextBoxAddress4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxAddress4.TextChanged

    End Sub

End Class
