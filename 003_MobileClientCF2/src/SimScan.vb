''' <summary>
''' Dialog for picking a simulated scan. Choosing a list entry copies its text into TextBox1, and OK
''' closes with that text kept. Cancel clears both the selection and the text before closing, so the
''' text box is left empty.
''' </summary>
Public Class SimScan

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Clearing the selection may raise SelectedIndexChanged, so the text is cleared after it.
        ListBox1.SelectedIndex = -1
        TextBox1.Text = ""
        Me.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        TextBox1.Text = ListBox1.Text
    End Sub

    Private Sub SimScan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ControlBox = False
        Me.WindowState = FormWindowState.Maximized
    End Sub
End Class
