''' <summary>
''' Lists the special orders of the item just received.
''' </summary>
Public Class SpecialOrderView

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
