Option Compare Text

''' <summary>
''' One check box for each Yes/No scan setting; each box's Tag is its key in the settings file.
''' Save writes them back, Cancel leaves them.
''' </summary>
Public Class EditOptions

    Public Sub ReadIntoFields()
        For Each chk As CheckBox In OptionBoxes()
            chk.Checked = options.Readboolean(CStr(chk.Tag))
        Next
    End Sub

    Private Function OptionBoxes() As List(Of CheckBox)
        Dim boxes As New List(Of CheckBox)
        For Each c As Control In Controls
            If TypeOf c Is CheckBox Then boxes.Add(CType(c, CheckBox))
        Next
        Return boxes
    End Function

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        For Each chk As CheckBox In OptionBoxes()
            options.WriteVar(CStr(chk.Tag), chk.Checked)
        Next
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
