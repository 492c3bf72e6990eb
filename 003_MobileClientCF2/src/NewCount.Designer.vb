<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewCount
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.mainMenu1 = New System.Windows.Forms.MainMenu
    Me.lblTitle = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.txtCountID = New System.Windows.Forms.TextBox
    Me.lblRetailLocation = New System.Windows.Forms.Label
    Me.txtRetailLocation = New System.Windows.Forms.TextBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.chkInventory = New System.Windows.Forms.CheckBox
    Me.btnOK = New System.Windows.Forms.Button
    Me.btnCancel = New System.Windows.Forms.Button
    Me.Label3 = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'lblTitle
    '
    Me.lblTitle.BackColor = System.Drawing.Color.Silver
    Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
    Me.lblTitle.Location = New System.Drawing.Point(20, 17)
    Me.lblTitle.Name = "lblTitle"
    Me.lblTitle.Size = New System.Drawing.Size(200, 31)
    Me.lblTitle.Text = "New Count"
    Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(50, 70)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(59, 19)
    Me.Label1.Text = "Count ID"
    '
    'txtCountID
    '
    Me.txtCountID.Location = New System.Drawing.Point(110, 68)
    Me.txtCountID.Name = "txtCountID"
    Me.txtCountID.Size = New System.Drawing.Size(34, 21)
    Me.txtCountID.TabIndex = 2
    Me.txtCountID.Text = "9999"
    '
    'lblRetailLocation
    '
    Me.lblRetailLocation.Location = New System.Drawing.Point(16, 95)
    Me.lblRetailLocation.Name = "lblRetailLocation"
    Me.lblRetailLocation.Size = New System.Drawing.Size(91, 25)
    Me.lblRetailLocation.Text = "Retail Location"
    '
    'txtRetailLocation
    '
    Me.txtRetailLocation.Location = New System.Drawing.Point(110, 95)
    Me.txtRetailLocation.Name = "txtRetailLocation"
    Me.txtRetailLocation.Size = New System.Drawing.Size(116, 21)
    Me.txtRetailLocation.TabIndex = 4
    Me.txtRetailLocation.Text = "A1"
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(23, 156)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(197, 23)
    Me.Label2.Text = "* Edit the above only if required"
    '
    'chkInventory
    '
    Me.chkInventory.Checked = True
    Me.chkInventory.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkInventory.Location = New System.Drawing.Point(53, 125)
    Me.chkInventory.Name = "chkInventory"
    Me.chkInventory.Size = New System.Drawing.Size(125, 24)
    Me.chkInventory.TabIndex = 6
    Me.chkInventory.Text = "Inventory Mode"
    '
    'btnOK
    '
    Me.btnOK.Location = New System.Drawing.Point(134, 208)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(87, 42)
    Me.btnOK.TabIndex = 7
    Me.btnOK.Text = "OK"
    '
    'btnCancel
    '
    Me.btnCancel.Location = New System.Drawing.Point(24, 208)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(87, 42)
    Me.btnCancel.TabIndex = 8
    Me.btnCancel.Text = "Cancel"
    '
    'Label3
    '
    Me.Label3.ForeColor = System.Drawing.Color.Red
    Me.Label3.Location = New System.Drawing.Point(4, 260)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(234, 23)
    Me.Label3.Text = "This will erase the current count session"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'NewCount
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.AutoScroll = True
    Me.BackColor = System.Drawing.Color.Gainsboro
    Me.ClientSize = New System.Drawing.Size(240, 294)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.chkInventory)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.txtRetailLocation)
    Me.Controls.Add(Me.lblRetailLocation)
    Me.Controls.Add(Me.txtCountID)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.lblTitle)
    Me.Name = "NewCount"
    Me.Text = "Create a New Session"
    Me.ResumeLayout(False)

  End Sub
  Private mainMenu1 As System.Windows.Forms.MainMenu
  Friend WithEvents lblTitle As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtCountID As System.Windows.Forms.TextBox
  Friend WithEvents lblRetailLocation As System.Windows.Forms.Label
  Friend WithEvents txtRetailLocation As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkInventory As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
