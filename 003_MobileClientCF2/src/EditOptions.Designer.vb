<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditOptions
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
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.chkEditScan = New System.Windows.Forms.CheckBox()
        Me.chkInvEqual = New System.Windows.Forms.CheckBox()
        Me.chkInvScanAdd1 = New System.Windows.Forms.CheckBox()
        Me.chkRcvEqual = New System.Windows.Forms.CheckBox()
        Me.chkRcvScanAdd1 = New System.Windows.Forms.CheckBox()
        Me.chkBeepOnRescan = New System.Windows.Forms.CheckBox()
        Me.chkVoiceQuantity = New System.Windows.Forms.CheckBox()
        Me.chkStripLeadingZeroes = New System.Windows.Forms.CheckBox()
        Me.chkConvertInhousetoItem = New System.Windows.Forms.CheckBox()
        Me.chkInhouseNoCheckDigit = New System.Windows.Forms.CheckBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 3)
        Me.lblTitle.Size = New System.Drawing.Size(234, 24)
        Me.lblTitle.Text = "Options"
        Me.lblTitle.Name = "lblTitle"
        '
        'chkEditScan
        '
        Me.chkEditScan.Location = New System.Drawing.Point(8, 30)
        Me.chkEditScan.Size = New System.Drawing.Size(226, 20)
        Me.chkEditScan.TabIndex = 1
        Me.chkEditScan.Tag = "EditScan"
        Me.chkEditScan.Text = "Show item after each scan"
        Me.chkEditScan.Name = "chkEditScan"
        '
        'chkInvEqual
        '
        Me.chkInvEqual.Location = New System.Drawing.Point(8, 52)
        Me.chkInvEqual.Size = New System.Drawing.Size(226, 20)
        Me.chkInvEqual.TabIndex = 2
        Me.chkInvEqual.Tag = "InvEqual"
        Me.chkInvEqual.Text = "Count: first scan keeps count"
        Me.chkInvEqual.Name = "chkInvEqual"
        '
        'chkInvScanAdd1
        '
        Me.chkInvScanAdd1.Location = New System.Drawing.Point(8, 74)
        Me.chkInvScanAdd1.Size = New System.Drawing.Size(226, 20)
        Me.chkInvScanAdd1.TabIndex = 3
        Me.chkInvScanAdd1.Tag = "InvScanAdd1"
        Me.chkInvScanAdd1.Text = "Count: scan adds one"
        Me.chkInvScanAdd1.Name = "chkInvScanAdd1"
        '
        'chkRcvEqual
        '
        Me.chkRcvEqual.Location = New System.Drawing.Point(8, 96)
        Me.chkRcvEqual.Size = New System.Drawing.Size(226, 20)
        Me.chkRcvEqual.TabIndex = 4
        Me.chkRcvEqual.Tag = "RcvEqual"
        Me.chkRcvEqual.Text = "Receive: first scan = shipped"
        Me.chkRcvEqual.Name = "chkRcvEqual"
        '
        'chkRcvScanAdd1
        '
        Me.chkRcvScanAdd1.Location = New System.Drawing.Point(8, 118)
        Me.chkRcvScanAdd1.Size = New System.Drawing.Size(226, 20)
        Me.chkRcvScanAdd1.TabIndex = 5
        Me.chkRcvScanAdd1.Tag = "RcvScanAdd1"
        Me.chkRcvScanAdd1.Text = "Receive: scan adds one"
        Me.chkRcvScanAdd1.Name = "chkRcvScanAdd1"
        '
        'chkBeepOnRescan
        '
        Me.chkBeepOnRescan.Location = New System.Drawing.Point(8, 140)
        Me.chkBeepOnRescan.Size = New System.Drawing.Size(226, 20)
        Me.chkBeepOnRescan.TabIndex = 6
        Me.chkBeepOnRescan.Tag = "BeepOnRescan"
        Me.chkBeepOnRescan.Text = "Beep on rescan"
        Me.chkBeepOnRescan.Name = "chkBeepOnRescan"
        '
        'chkVoiceQuantity
        '
        Me.chkVoiceQuantity.Location = New System.Drawing.Point(8, 162)
        Me.chkVoiceQuantity.Size = New System.Drawing.Size(226, 20)
        Me.chkVoiceQuantity.TabIndex = 7
        Me.chkVoiceQuantity.Tag = "VoiceQuantity"
        Me.chkVoiceQuantity.Text = "Speak quantity"
        Me.chkVoiceQuantity.Name = "chkVoiceQuantity"
        '
        'chkStripLeadingZeroes
        '
        Me.chkStripLeadingZeroes.Location = New System.Drawing.Point(8, 184)
        Me.chkStripLeadingZeroes.Size = New System.Drawing.Size(226, 20)
        Me.chkStripLeadingZeroes.TabIndex = 8
        Me.chkStripLeadingZeroes.Tag = "StripLeadingZeroes"
        Me.chkStripLeadingZeroes.Text = "Strip leading zeroes"
        Me.chkStripLeadingZeroes.Name = "chkStripLeadingZeroes"
        '
        'chkConvertInhousetoItem
        '
        Me.chkConvertInhousetoItem.Location = New System.Drawing.Point(8, 206)
        Me.chkConvertInhousetoItem.Size = New System.Drawing.Size(226, 20)
        Me.chkConvertInhousetoItem.TabIndex = 9
        Me.chkConvertInhousetoItem.Tag = "ConvertInhousetoItem"
        Me.chkConvertInhousetoItem.Text = "Convert in-house 4 codes"
        Me.chkConvertInhousetoItem.Name = "chkConvertInhousetoItem"
        '
        'chkInhouseNoCheckDigit
        '
        Me.chkInhouseNoCheckDigit.Location = New System.Drawing.Point(8, 228)
        Me.chkInhouseNoCheckDigit.Size = New System.Drawing.Size(226, 20)
        Me.chkInhouseNoCheckDigit.TabIndex = 10
        Me.chkInhouseNoCheckDigit.Tag = "InhouseNoCheckDigit"
        Me.chkInhouseNoCheckDigit.Text = "In-house codes have no check digit"
        Me.chkInhouseNoCheckDigit.Name = "chkInhouseNoCheckDigit"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(40, 254)
        Me.cmdSave.Size = New System.Drawing.Size(70, 33)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Save"
        Me.cmdSave.Name = "cmdSave"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(130, 254)
        Me.cmdCancel.Size = New System.Drawing.Size(70, 33)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Name = "cmdCancel"
        '
        'EditOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.chkInhouseNoCheckDigit)
        Me.Controls.Add(Me.chkConvertInhousetoItem)
        Me.Controls.Add(Me.chkStripLeadingZeroes)
        Me.Controls.Add(Me.chkVoiceQuantity)
        Me.Controls.Add(Me.chkBeepOnRescan)
        Me.Controls.Add(Me.chkRcvScanAdd1)
        Me.Controls.Add(Me.chkRcvEqual)
        Me.Controls.Add(Me.chkInvScanAdd1)
        Me.Controls.Add(Me.chkInvEqual)
        Me.Controls.Add(Me.chkEditScan)
        Me.Controls.Add(Me.lblTitle)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "EditOptions"
        Me.Text = "Options"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents chkEditScan As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvEqual As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvScanAdd1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRcvEqual As System.Windows.Forms.CheckBox
    Friend WithEvents chkRcvScanAdd1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBeepOnRescan As System.Windows.Forms.CheckBox
    Friend WithEvents chkVoiceQuantity As System.Windows.Forms.CheckBox
    Friend WithEvents chkStripLeadingZeroes As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertInhousetoItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkInhouseNoCheckDigit As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
