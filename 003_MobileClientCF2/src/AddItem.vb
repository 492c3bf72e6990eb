' Collects a barcode for a new item in a full-screen dialog, echoing it into the description box
' as it is typed. Add closes the form and marks it confirmed only when the barcode is non-empty,
' while Discard closes it unconfirmed. The caller reads AddItemConfirmed after the form closes.
Option Explicit On 

Imports Intermec.DataCollection

Public Class AddItem

    ' Variable gets set to true if we actually want to add an item
    ' Otherwise, it should be assumed that cancel is pressed.
    Private _addItem As Boolean = False

    ''' <summary>
    ''' Stays False unless Add succeeded, so any other close counts as cancel.
    ''' </summary>
    Public ReadOnly Property AddItemConfirmed() As Boolean
        Get
            Return _addItem
        End Get
    End Property


    Private Sub txtBarcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.TextChanged
        If txtBarcode.Text.Length > 0 Then
            ' For example, barcode 123 shows "Item 123".
            TextBoxDescription.Text = "Item " + txtBarcode.Text
        Else
            TextBoxDescription.Text = ""
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If txtBarcode.Text.Length > 0 Then
            _addItem = True
            Me.Close()
        Else
            ' The form stays open so the user can enter a barcode or discard.
            ReportError("Cannot not add a blank item.")
        End If
    End Sub

    Private Sub cmdDiscard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiscard.Click
        _addItem = False
        Me.Close()
    End Sub

    Private Sub AddItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        ' With the title-bar controls removed, the two buttons are the intended way to leave.
        Me.ControlBox = False
        Me.WindowState = FormWindowState.Maximized
    End Sub
End Class
