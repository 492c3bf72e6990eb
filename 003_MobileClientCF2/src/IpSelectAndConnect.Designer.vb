<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IPSelectAndConnect
    Inherits System.Windows.Forms.Form

    'Form overides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.LabelInstructions = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TextBoxAddress4 = New System.Windows.Forms.TextBox()
        Me.LabelAddressFirstThree = New System.Windows.Forms.Label()
        Me.IPfound = New System.Windows.Forms.Label()
        Me.lblConnectOK = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnUp
        '
        Me.btnUp.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnUp.ForeColor = System.Drawing.Color.MediumBlue
        Me.btnUp.Location = New System.Drawing.Point(94, 64)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(87, 43)
        Me.btnUp.TabIndex = 1
        Me.btnUp.Text = "Higher"
        '
        'btnDown
        '
        Me.btnDown.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnDown.ForeColor = System.Drawing.Color.DarkRed
        Me.btnDown.Location = New System.Drawing.Point(94, 161)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(87, 43)
        Me.btnDown.TabIndex = 2
        Me.btnDown.Text = "Lower"
        '
        'LabelInstructions
        '
        Me.LabelInstructions.Location = New System.Drawing.Point(13, 9)
        Me.LabelInstructions.Name = "LabelInstructions"
        Me.LabelInstructions.Size = New System.Drawing.Size(214, 52)
        Me.LabelInstructions.Text = "Click on Higher or Lower until the green number matches the green number on the c" & _
            "omputer"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(148, 257)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(79, 30)
        Me.ButtonOK.TabIndex = 4
        Me.ButtonOK.Text = "Connect"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(13, 257)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(79, 30)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "Cancel"
        '
        'TextBoxAddress4
        '
        Me.TextBoxAddress4.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Regular)
        Me.TextBoxAddress4.ForeColor = System.Drawing.Color.ForestGreen
        Me.TextBoxAddress4.Location = New System.Drawing.Point(119, 113)
        Me.TextBoxAddress4.Name = "TextBoxAddress4"
        Me.TextBoxAddress4.Size = New System.Drawing.Size(62, 42)
        Me.TextBoxAddress4.TabIndex = 6
        Me.TextBoxAddress4.Text = "100"
        '
        'LabelAddressFirstThree
        '
        Me.LabelAddressFirstThree.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.LabelAddressFirstThree.ForeColor = System.Drawing.Color.SteelBlue
        Me.LabelAddressFirstThree.Location = New System.Drawing.Point(16, 122)
        Me.LabelAddressFirstThree.Name = "LabelAddressFirstThree"
        Me.LabelAddressFirstThree.Size = New System.Drawing.Size(99, 27)
        Me.LabelAddressFirstThree.Text = "192.168.1."
        Me.LabelAddressFirstThree.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'IPfound
        '
        Me.IPfound.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.IPfound.Location = New System.Drawing.Point(202, 122)
        Me.IPfound.Name = "IPfound"
        Me.IPfound.Size = New System.Drawing.Size(23, 27)
        '
        'lblConnectOK
        '
        Me.lblConnectOK.Location = New System.Drawing.Point(13, 218)
        Me.lblConnectOK.Name = "lblConnectOK"
        Me.lblConnectOK.Size = New System.Drawing.Size(214, 26)
        Me.lblConnectOK.Text = "Click Connect to try this address"
        Me.lblConnectOK.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'IPSelectAndConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.lblConnectOK)
        Me.Controls.Add(Me.IPfound)
        Me.Controls.Add(Me.LabelAddressFirstThree)
        Me.Controls.Add(Me.TextBoxAddress4)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelInstructions)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Name = "IPSelectAndConnect"
        Me.Text = "Match the Green IP Address"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents LabelInstructions As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents TextBoxAddress4 As System.Windows.Forms.TextBox
    Friend WithEvents LabelAddressFirstThree As System.Windows.Forms.Label
    Friend WithEvents IPfound As System.Windows.Forms.Label
    Friend WithEvents lblConnectOK As System.Windows.Forms.Label
End Class
