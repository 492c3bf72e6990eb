''' <summary>
''' Dialog that collects a count ID and a retail location. OK stays False unless OK is pressed and
''' both fields pass. The ID must be non-blank, parse as an integer and fall within 1 to 9999. The
''' location must be 1 to 15 characters. Each failure shows a message and keeps the dialog open,
''' while Cancel sets OK to False and closes.
''' </summary>
Public Class NewCount
    Public OK As Boolean

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtCountID.Text.Length = 0 Then
            MsgBox("Count ID cannot be blank.  Use 1 or 999 if you are not sure.")
            Exit Sub
        End If
        Dim value As Integer
        If Not Integer.TryParse(txtCountID.Text, value) Then
            MsgBox("Count ID must be numeric")
            Exit Sub
        End If
        If value < 1 Or value > 9999 Then
            MsgBox("Count ID must be between 1 and 9999.")
            Exit Sub
        End If

        If txtRetailLocation.Text.Length = 0 Then
            MsgBox("Retail Location cannot be blank. Use A1 if the retail location is not important")
            Exit Sub
        End If
        If txtRetailLocation.Text.Length > 15 Then
            MsgBox("Retail Location must be 15 or fewer characters. 5 is suggested.")
            Exit Sub
        End If

        OK = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        OK = False
        Me.Close()
    End Sub
End Class
