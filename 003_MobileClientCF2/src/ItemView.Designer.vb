<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ItemView
    Inherits System.Windows.Forms.Form

    'Dispose is overridden to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private mainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.lblMinOrd = New System.Windows.Forms.Label
        Me.txtMinOrd = New System.Windows.Forms.TextBox
        Me.txtMax = New System.Windows.Forms.TextBox
        Me.lblLargeValue = New System.Windows.Forms.Label
        Me.cmdUP = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.LblStatus = New System.Windows.Forms.Label
        Me.lblMax = New System.Windows.Forms.Label
        Me.btnEnterSKU = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblItemNumber = New System.Windows.Forms.Label
        Me.lblDesc = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(4, 117)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 19)
        Me.Label1.Text = "Quantity"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtQty
        '
        Me.txtQty.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtQty.Location = New System.Drawing.Point(2, 136)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(77, 21)
        Me.txtQty.TabIndex = 6
        '
        'lblMinOrd
        '
        Me.lblMinOrd.ForeColor = System.Drawing.Color.White
        Me.lblMinOrd.Location = New System.Drawing.Point(82, 117)
        Me.lblMinOrd.Name = "lblMinOrd"
        Me.lblMinOrd.Size = New System.Drawing.Size(77, 19)
        Me.lblMinOrd.Text = "Minimum"
        Me.lblMinOrd.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtMinOrd
        '
        Me.txtMinOrd.BackColor = System.Drawing.Color.Gainsboro
        Me.txtMinOrd.Location = New System.Drawing.Point(82, 136)
        Me.txtMinOrd.Name = "txtMinOrd"
        Me.txtMinOrd.Size = New System.Drawing.Size(77, 21)
        Me.txtMinOrd.TabIndex = 9
        '
        'txtMax
        '
        Me.txtMax.BackColor = System.Drawing.Color.Gainsboro
        Me.txtMax.Location = New System.Drawing.Point(162, 136)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(77, 21)
        Me.txtMax.TabIndex = 12
        '
        'lblLargeValue
        '
        Me.lblLargeValue.Font = New System.Drawing.Font("Tahoma", 28.0!, System.Drawing.FontStyle.Regular)
        Me.lblLargeValue.ForeColor = System.Drawing.Color.White
        Me.lblLargeValue.Location = New System.Drawing.Point(9, 208)
        Me.lblLargeValue.Name = "lblLargeValue"
        Me.lblLargeValue.Size = New System.Drawing.Size(144, 49)
        Me.lblLargeValue.Text = "9999"
        Me.lblLargeValue.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdUP
        '
        Me.cmdUP.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdUP.ForeColor = System.Drawing.Color.DarkRed
        Me.cmdUP.Location = New System.Drawing.Point(162, 200)
        Me.cmdUP.Name = "cmdUP"
        Me.cmdUP.Size = New System.Drawing.Size(77, 30)
        Me.cmdUP.TabIndex = 30
        Me.cmdUP.Text = "UP"
        '
        'cmdDown
        '
        Me.cmdDown.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdDown.ForeColor = System.Drawing.Color.Red
        Me.cmdDown.Location = New System.Drawing.Point(162, 233)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(77, 30)
        Me.cmdDown.TabIndex = 31
        Me.cmdDown.Text = "DOWN"
        '
        'cmdNext
        '
        Me.cmdNext.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.cmdNext.ForeColor = System.Drawing.Color.Navy
        Me.cmdNext.Location = New System.Drawing.Point(3, 167)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(156, 30)
        Me.cmdNext.TabIndex = 37
        Me.cmdNext.Text = "Quantity"
        '
        'cmdSet
        '
        Me.cmdSet.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSet.ForeColor = System.Drawing.Color.Black
        Me.cmdSet.Location = New System.Drawing.Point(162, 167)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(77, 30)
        Me.cmdSet.TabIndex = 38
        Me.cmdSet.Text = "Zero"
        '
        'cmdClose
        '
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdClose.ForeColor = System.Drawing.Color.Green
        Me.cmdClose.Location = New System.Drawing.Point(4, 266)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(155, 30)
        Me.cmdClose.TabIndex = 54
        Me.cmdClose.Text = "OK"
        '
        'LblStatus
        '
        Me.LblStatus.BackColor = System.Drawing.Color.LightSlateGray
        Me.LblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LblStatus.ForeColor = System.Drawing.Color.White
        Me.LblStatus.Location = New System.Drawing.Point(0, 300)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(240, 20)
        Me.LblStatus.Text = "Item Status"
        '
        'lblMax
        '
        Me.lblMax.ForeColor = System.Drawing.Color.White
        Me.lblMax.Location = New System.Drawing.Point(162, 117)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(76, 19)
        Me.lblMax.Text = "Maximum"
        Me.lblMax.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnEnterSKU
        '
        Me.btnEnterSKU.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnEnterSKU.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btnEnterSKU.Location = New System.Drawing.Point(162, 266)
        Me.btnEnterSKU.Name = "btnEnterSKU"
        Me.btnEnterSKU.Size = New System.Drawing.Size(77, 30)
        Me.btnEnterSKU.TabIndex = 61
        Me.btnEnterSKU.Text = "SKU"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Item View"
        '
        'lblItemNumber
        '
        Me.lblItemNumber.BackColor = System.Drawing.Color.AliceBlue
        Me.lblItemNumber.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular)
        Me.lblItemNumber.Location = New System.Drawing.Point(2, 23)
        Me.lblItemNumber.Name = "lblItemNumber"
        Me.lblItemNumber.Size = New System.Drawing.Size(236, 32)
        Me.lblItemNumber.Text = "1234567890123456"
        Me.lblItemNumber.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDesc
        '
        Me.lblDesc.BackColor = System.Drawing.Color.AliceBlue
        Me.lblDesc.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblDesc.ForeColor = System.Drawing.Color.Black
        Me.lblDesc.Location = New System.Drawing.Point(2, 56)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(236, 47)
        Me.lblDesc.Text = "0123456789012345678901234567890123456789"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ItemView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.lblItemNumber)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnEnterSKU)
        Me.Controls.Add(Me.lblMax)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUP)
        Me.Controls.Add(Me.lblLargeValue)
        Me.Controls.Add(Me.txtMax)
        Me.Controls.Add(Me.lblMinOrd)
        Me.Controls.Add(Me.txtMinOrd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtQty)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "ItemView"
        Me.Text = "Item View "
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lblMinOrd As System.Windows.Forms.Label
    Friend WithEvents txtMinOrd As System.Windows.Forms.TextBox
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents lblLargeValue As System.Windows.Forms.Label
    Friend WithEvents cmdUP As System.Windows.Forms.Button
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents lblMax As System.Windows.Forms.Label
    Friend WithEvents btnEnterSKU As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblItemNumber As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
End Class
