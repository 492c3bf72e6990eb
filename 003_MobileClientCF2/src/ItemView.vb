' Drives a full-screen editor for the current item in the count session's data object.
' DisplayFields loads the count quantity and the minimum and maximum (or, in receive mode, the
' invoiced amount) into text boxes. Key presses and the up, down and zero buttons then change
' whichever field is selected. The selected field is tracked by a name and a value, mirrored in
' the large label and painted red by RefreshFieldSel. Each text box change flows through its
' TextChanged handler straight back into the data object, and scanner, SKU-entry and
' simulated-scan requests are raised as events for the owner. Option Compare Text makes the
' field-name matches below ignore case.
Option Compare Text
Option Strict On
Imports Intermec.DataCollection
Imports Intermec.Devices
Imports System.Runtime.InteropServices

Partial Public Class ItemView

    Public Sub New(ByVal countsession As CountSessionClass)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _countSession = countsession
        ' The data object is read from the session once here, so later edits go to this reference.
        _dbdata = _countSession.DBData

    End Sub

    'Member data
    Private _qtyUpdated As Boolean
    Private _minOrderUpdated As Boolean
    Private _maxUpdated As Boolean
    ''' <summary>
    ''' False right after a field is selected or refreshed, so the first typed digit replaces the
    ''' shown value; true once typing starts, so later digits append.
    ''' </summary>
    Private _editingValue As Boolean
    ''' <summary>
    ''' Name of the field that keys and buttons act on, and the value shown for it in the large
    ''' label.
    ''' </summary>
    Private _SelectedFieldName As String = "Quantity"
    Private _SelectedFieldValue As String = "0"
    Public IsOpen As Boolean = False

    Public Event EnableScanner(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event EnterSKU(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SimulateScan(ByVal sender As Object, ByVal e As ExtendedEventArgs)

    Private _dbdata As db
    Private _countSession As CountSessionClass

#Region "Form life cycle operations"

    ''' <summary>
    ''' Shows the form maximized with no window buttons and marks it open until HideMe clears the
    ''' flag.
    ''' </summary>
    Private Sub ItemView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ControlBox = False
        Me.WindowState = FormWindowState.Maximized
        IsOpen = True
    End Sub

#End Region

#Region "Form output"

    Public Sub DisplayFields()
        ''Display all fields and values

        Try
            Me.lblItemNumber.Text = _dbdata.CurrentItemNumber
            Me.lblDesc.Text = _dbdata.CurrentDesc
            Me.txtQty.Text = _dbdata.CurrentCountQty.ToString()
            If _dbdata.ReceiveMode = True Then
                Me.lblMinOrd.Text = "Invoiced"
                Me.txtMinOrd.Text = _dbdata.CurrentOrder.ToString()
                Me.lblMax.Visible = False
                Me.txtMax.Visible = False
            Else
                Me.lblMinOrd.Text = "Minimum"
                Me.txtMinOrd.Text = _dbdata.CurrentMin.ToString()
                Me.txtMax.Text = _dbdata.CurrentMax.ToString()
                Me.txtMax.Visible = True
                Me.lblMax.Visible = True
            End If

            ' Quantity is always the selected field after a reload, and RefreshFieldSel paints it
            ' and resets _editingValue.
            SetFieldToQuantity() ' set field and value focus on the quantity field
            RefreshFieldSel()

            'Update the status label & form title
            Me.LblStatus.Text = _countSession.LastScanResult

            ' The title is only changed when the level is below 30; otherwise it is left as it
            ' was.
            If _countSession.BatteryLevel < 30 Then Me.Text = " ** LOW BATTERY ** " & _countSession.BatteryLevel

        Catch ex As Exception
            Module1.ReportError("Error in Display Fields: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only sets the name, the value and the label; it does not recolour the boxes or reset
    ''' _editingValue, which is why DisplayFields follows it with RefreshFieldSel.
    ''' </summary>
    Public Sub SetFieldToQuantity()

        _SelectedFieldName = "Quantity"
        _SelectedFieldValue = _dbdata.CurrentCountQty.ToString()
        lblLargeValue.Text = _SelectedFieldValue

    End Sub
    ''' <summary>
    ''' Tapping a box selects its field and loads that box's text as the value to edit.
    ''' </summary>
    Private Sub txtMax_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMax.GotFocus
        ChangeFocusField("Maximum")
    End Sub
    Private Sub txtMin_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinOrd.GotFocus
        ChangeFocusField("Minimum")
    End Sub
    Private Sub txtQty_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.GotFocus
        ChangeFocusField("Quantity")
    End Sub

#End Region

#Region "User input"


    'Process given keyboard input
    Private Sub KeyPressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress


        ' Edits work on the large label's text and are pushed to the field only if the result
        ' differs from it.
        Try
            If e Is Nothing Then Return

            Dim currvalue As String = lblLargeValue.Text
            Dim newvalue As String = ""
            newvalue = currvalue

            Dim bContainsDot As Boolean = InStr(currvalue, ".") > 0


            Dim KeyChar As Char = e.KeyChar
            Dim bIsDigit As Boolean = Char.IsDigit(KeyChar)
            Dim bIsDot As Boolean = KeyChar = "."

            ' The character's code, used to spot Tab (9), space (32) and backspace (8).
            Dim Key16 As Int16 = Convert.ToInt16(e.KeyChar)

            ' A second decimal point is ignored whenever the shown value already has one, even
            ' before typing has started.
            If bIsDot And bContainsDot Then e.Handled = True : Return

            If bIsDigit Or bIsDot Then
                ' Example: the field shows 5 and has just been selected; typing 3 gives "3", then
                ' 7 gives "37". A value of exactly "0" is always replaced instead of appended to.
                If _editingValue Then  ' If not the first entry
                    If newvalue = "0" Then
                        newvalue = KeyChar 'replace
                    Else
                        newvalue = newvalue + KeyChar 'append
                    End If
                Else
                    newvalue = KeyChar 'First entry
                End If
                e.Handled = True
                _editingValue = True

            Else

                Select Case Key16
                    Case 9, 32 'Tab and space mean next field
                        nextfield()
                        e.Handled = True

                    ' Backspace on "5" leaves an empty string, which SetFieldValueSel turns into
                    ' "0".
                    Case 8 ' backspace, 
                        If (currvalue.Length > 0) Then
                            newvalue = currvalue.Substring(0, currvalue.Length - 1)
                        End If
                        e.Handled = True
                        _editingValue = True

                    Case Else


                        ' Letter shortcuts: "s" raises a simulated scan of the shown item number
                        ' and "e" asks the owner for SKU entry. Any other key is left unhandled.
                        Select Case e.KeyChar
                            Case "s"c  'For debug only
                                Dim EventArg As New ExtendedEventArgs(Me.lblItemNumber.Text)
                                RaiseEvent SimulateScan(Me, EventArg)
                                e.Handled = True

                            Case "e"c
                                RaiseEvent EnterSKU(Me, New System.EventArgs())
                                e.Handled = True

                        End Select

                End Select


            End If

            If newvalue <> currvalue Then
                SetFieldValueSel(newvalue)
            End If
        Catch ex As Exception
            ' Errors are only written to the audit log, and the key is dropped.
            audit.Write(" Error:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The value is parsed through Decimal; a negative value is clamped to 0 before adding 1, so
    ''' "2.5" becomes 3.5 and "-4" becomes 1. If parsing fails, newqty stays 0 and the field is set
    ''' to "0".
    ''' </summary>
    Private Sub cmdUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUP.Click

        Dim newqty As Double = 0

        Try
            newqty = System.Convert.ToDouble(Convert.ToDecimal(_SelectedFieldValue))
            If newqty < 0 Then newqty = 0
            newqty = newqty + 1
        Catch ex As Exception
            audit.Write("Button up Error:" & ex.Message)
        End Try

        _SelectedFieldValue = newqty.ToString()
        RefreshFieldSel()
    End Sub
    ''' <summary>
    ''' Example: "0.5" minus 1 gives -0.5, which is clamped to 0, and an unparsable value also ends
    ''' as "0". RefreshFieldSel writes the box, whose TextChanged handler stores it, and resets
    ''' typing so the next digit replaces the value.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click

        Dim newqty As Double = 0

        Try
            newqty = System.Convert.ToDouble(Decimal.Subtract(Convert.ToDecimal(_SelectedFieldValue), 1))
            If newqty < 0 Then newqty = 0

        Catch ex As Exception
            audit.Write("Button down Error:" & ex.Message)
        End Try

        _SelectedFieldValue = newqty.ToString()
        RefreshFieldSel()
    End Sub

    ''' <summary>
    ''' Writing the selected text box raises its TextChanged handler, which stores the number in the
    ''' data object. _editingValue is left as it is, so typing keeps appending. A name outside the
    ''' three cases only updates the large label.
    ''' </summary>
    Private Sub SetFieldValueSel(ByVal newvalue As String)
        If newvalue = "" Then
            newvalue = "0"
        End If

        Try
            _SelectedFieldValue = newvalue
        Catch ex As Exception
        End Try


        Select Case _SelectedFieldName
            Case "QTY", "Quantity"
                Me.txtQty.Text = _SelectedFieldValue
            Case "MIN", "Minimum"
                Me.txtMinOrd.Text = _SelectedFieldValue
            Case "MAX", "Maximum"
                Me.txtMax.Text = _SelectedFieldValue
        End Select
        Me.lblLargeValue.Text = _SelectedFieldValue
    End Sub

    'Refresh the onscreen display of fields based on the one currently selected
    Private Sub RefreshFieldSel()

        ' Only the box that differs is rewritten, which avoids an extra TextChanged round trip;
        ' the selected box turns red and the others black.
        Select Case _SelectedFieldName
            Case "QTY", "Quantity"
                If Me.txtQty.Text <> _SelectedFieldValue Then Me.txtQty.Text = _SelectedFieldValue
                Me.txtQty.ForeColor = Color.Red
                Me.txtMinOrd.ForeColor = Color.Black
                Me.txtMax.ForeColor = Color.Black
            Case "MIN", "Minimum"
                If Me.txtMinOrd.Text <> _SelectedFieldValue Then Me.txtMinOrd.Text = _SelectedFieldValue
                Me.txtMinOrd.ForeColor = Color.Red
                Me.txtQty.ForeColor = Color.Black
                Me.txtMax.ForeColor = Color.Black
            Case "MAX", "Maximum"
                If Me.txtMax.Text <> _SelectedFieldValue Then Me.txtMax.Text = _SelectedFieldValue
                Me.txtMax.ForeColor = Color.Red
                Me.txtQty.ForeColor = Color.Black
                Me.txtMinOrd.ForeColor = Color.Black
        End Select
        ' The Next button caption names the field it is currently on.
        Me.cmdNext.Text = _SelectedFieldName
        Me.lblLargeValue.Text = _SelectedFieldValue
        _editingValue = False

    End Sub

    Private Sub nextfield()
        ' In receive mode the selection does not cycle, so Tab, space and Next leave the current
        ' field selected.
        If _dbdata.ReceiveMode = True Then
        Else
            ' Order: Quantity, then Minimum, then Maximum, then back to Quantity; an unknown name
            ' restarts at Quantity.
            Select Case _SelectedFieldName
                Case "QTY", "Quantity"
                    _SelectedFieldName = "Minimum"
                Case "MIN", "Minimum"
                    _SelectedFieldName = "Maximum"
                Case "MAX", "Maximum"
                    _SelectedFieldName = "Quantity"
                Case Else
                    _SelectedFieldName = "Quantity"
            End Select
            ChangeFocusField(_SelectedFieldName)

        End If

    End Sub
    ''' <summary>
    ''' Reloads the edit value from the chosen box, so any value built only in the large label is
    ''' replaced. Any other name throws.
    ''' </summary>
    Private Sub ChangeFocusField(ByVal fieldname As String)

        _SelectedFieldName = fieldname
        Select Case fieldname
            Case "QTY", "Quantity"
                _SelectedFieldValue = txtQty.Text
            Case "MIN", "Minimum"
                _SelectedFieldValue = txtMinOrd.Text
            Case "MAX", "Maximum"
                _SelectedFieldValue = txtMax.Text
            Case Else
                Throw New Exception("Invalid fieldname:" & _SelectedFieldName)
        End Select
        RefreshFieldSel()

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        nextfield()
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        'set the value of the selected field to zero
        SetFieldValueSel("0")
    End Sub
    ''' <summary>
    ''' The form is hidden, not closed, so it can be shown again; IsOpen lets the owner tell which
    ''' state it is in.
    ''' </summary>
    Public Sub HideMe()
        IsOpen = False
        Me.Hide()
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        HideMe()
    End Sub

#End Region

#Region "Form output data updates"

    'Update data in db as properties change

    Private Sub txtQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQty.TextChanged
        ' Non-numeric text is replaced with "0", which raises this handler again before the parse
        ' below, so Double.Parse always sees numeric text here.
        If Not IsNumeric(Me.txtQty.Text) Then Me.txtQty.Text = "0"
        _dbdata.CurrentCountQty = Double.Parse(Me.txtQty.Text)
    End Sub
    Private Sub txtMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOrd.TextChanged
        ' In receive mode this box holds the invoiced amount, so it is not written back as a
        ' minimum.
        If _dbdata.ReceiveMode = True Then

        Else
            If Not IsNumeric(Me.txtMinOrd.Text) Then Me.txtMinOrd.Text = "0"
            _dbdata.CurrentMin = Double.Parse(Me.txtMinOrd.Text)
            ' Keeps the maximum at least the minimum: with max 4, typing a min of 6 sets the max
            ' box to 6, and its handler stores 6.
            If _dbdata.CurrentMin > _dbdata.CurrentMax Then Me.txtMax.Text = _dbdata.CurrentMin.ToString()
        End If

    End Sub

    Private Sub txtMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMax.TextChanged
        If Not IsNumeric(Me.txtMax.Text) Then Me.txtMax.Text = "0"
        _dbdata.CurrentMax = Double.Parse(Me.txtMax.Text)
    End Sub

#End Region

    Private Sub btnEnterSKU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnterSKU.Click
        RaiseEvent EnterSKU(Me, System.EventArgs.Empty)

    End Sub
    Private Sub KeyDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Keys.Print is the code this key sends; it asks the owner to turn on the scanner.
        If e.KeyCode = Keys.Print Then  ' the * key
            RaiseEvent EnableScanner(Me, New System.EventArgs())

        End If
    End Sub
End Class
