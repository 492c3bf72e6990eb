''' <summary>
''' Form that collects scanned barcodes in a list box. AddBarcode can be called from any thread: off
''' the UI thread it uses Invoke to run AddListItem there, which appends the code and selects it.
''' Close only hides the form, so the instance and its list survive for the next showing.
''' </summary>
Public Class ScannerForm


    ' Methods for InvokeRequired problem.
    Public Delegate Sub deleAddListItem(ByVal listitem As String)
    Sub AddBarcode(ByVal Barcode As String)
        ' See if we get a cross-thread call
        If Me.InvokeRequired Then
            Dim d As New deleAddListItem(AddressOf AddListItem)
            ' Invoke blocks the calling thread until the UI thread has added the item.
            Me.Invoke(d, New Object() {Barcode})
        Else
            AddListItem(Barcode)
        End If
    End Sub
    Private Sub AddListItem(ByVal listItem As String)
        SyncLock lstBarcodes
            lstBarcodes.Items.Add(listItem)
            ' Selecting the last index scrolls the newest barcode into view.
            lstBarcodes.SelectedIndex = lstBarcodes.Items.Count - 1
        End SyncLock
    End Sub
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        SyncLock lstBarcodes
            lstBarcodes.Items.Clear()
        End SyncLock
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Hide()
    End Sub

    Private Sub Label1_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.ParentChanged

    End Sub

    Private Sub ScannerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ControlBox = False
        Me.WindowState = FormWindowState.Maximized
    End Sub
End Class
