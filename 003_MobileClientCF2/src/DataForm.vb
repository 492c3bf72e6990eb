' Swaps the grid between three data tables by the selected list text, and Option Compare Text
' makes "header" match "Header".
Option Compare Text

Public Class DataForm

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' An entry matching no case leaves the grid bound to its previous table.
        Select Case ListBox1.SelectedItem
            Case "Header"
                DataGrid1.DataSource = My.Forms.frmStartup.MainMan.dbdata.dtHeader
            Case "Details"
                DataGrid1.DataSource = My.Forms.frmStartup.MainMan.dbdata.dtDetails
            Case "Barcodes"
                DataGrid1.DataSource = My.Forms.frmStartup.MainMan.dbdata.dtBarcodes
        End Select

    End Sub

End Class
