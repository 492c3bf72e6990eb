<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomSounds
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtVolume = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtBad = New System.Windows.Forms.TextBox()
        Me.btnSelectGood = New System.Windows.Forms.Button()
        Me.btnSelectBad = New System.Windows.Forms.Button()
        Me.lstWavFiles = New System.Windows.Forms.ListBox()
        Me.txtGood = New System.Windows.Forms.TextBox()
        Me.btnPlayGood = New System.Windows.Forms.Button()
        Me.btnNetAvail = New System.Windows.Forms.Button()
        Me.txtNetAvail = New System.Windows.Forms.TextBox()
        Me.btnNoNet = New System.Windows.Forms.Button()
        Me.txtNoNet = New System.Windows.Forms.TextBox()
        Me.btnNoItem = New System.Windows.Forms.Button()
        Me.txtNoItem = New System.Windows.Forms.TextBox()
        Me.btnAlert = New System.Windows.Forms.Button()
        Me.txtAlert = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(28, 252)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 20)
        Me.Label4.Text = "Volume"
        '
        'txtVolume
        '
        Me.txtVolume.Location = New System.Drawing.Point(84, 250)
        Me.txtVolume.Name = "txtVolume"
        Me.txtVolume.Size = New System.Drawing.Size(27, 21)
        Me.txtVolume.TabIndex = 10
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(40, 276)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(62, 28)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Close"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(218, 20)
        Me.Label2.Text = "Customize Sounds"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(130, 276)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(61, 28)
        Me.cmdOK.TabIndex = 19
        Me.cmdOK.Text = "Save"
        '
        'txtBad
        '
        Me.txtBad.Location = New System.Drawing.Point(84, 118)
        Me.txtBad.Name = "txtBad"
        Me.txtBad.Size = New System.Drawing.Size(153, 21)
        Me.txtBad.TabIndex = 28
        '
        'btnSelectGood
        '
        Me.btnSelectGood.Location = New System.Drawing.Point(4, 90)
        Me.btnSelectGood.Name = "btnSelectGood"
        Me.btnSelectGood.Size = New System.Drawing.Size(74, 22)
        Me.btnSelectGood.TabIndex = 34
        Me.btnSelectGood.Text = "Good"
        '
        'btnSelectBad
        '
        Me.btnSelectBad.Location = New System.Drawing.Point(4, 117)
        Me.btnSelectBad.Name = "btnSelectBad"
        Me.btnSelectBad.Size = New System.Drawing.Size(74, 22)
        Me.btnSelectBad.TabIndex = 35
        Me.btnSelectBad.Text = "Bad"
        '
        'lstWavFiles
        '
        Me.lstWavFiles.Location = New System.Drawing.Point(84, 26)
        Me.lstWavFiles.Name = "lstWavFiles"
        Me.lstWavFiles.Size = New System.Drawing.Size(153, 58)
        Me.lstWavFiles.TabIndex = 46
        '
        'txtGood
        '
        Me.txtGood.Location = New System.Drawing.Point(84, 91)
        Me.txtGood.Name = "txtGood"
        Me.txtGood.Size = New System.Drawing.Size(153, 21)
        Me.txtGood.TabIndex = 24
        '
        'btnPlayGood
        '
        Me.btnPlayGood.Location = New System.Drawing.Point(9, 26)
        Me.btnPlayGood.Name = "btnPlayGood"
        Me.btnPlayGood.Size = New System.Drawing.Size(69, 20)
        Me.btnPlayGood.TabIndex = 47
        Me.btnPlayGood.Text = "Play"
        '
        'btnNetAvail
        '
        Me.btnNetAvail.Location = New System.Drawing.Point(4, 144)
        Me.btnNetAvail.Name = "btnNetAvail"
        Me.btnNetAvail.Size = New System.Drawing.Size(74, 22)
        Me.btnNetAvail.TabIndex = 49
        Me.btnNetAvail.Text = "Net Avail"
        '
        'txtNetAvail
        '
        Me.txtNetAvail.Location = New System.Drawing.Point(84, 145)
        Me.txtNetAvail.Name = "txtNetAvail"
        Me.txtNetAvail.Size = New System.Drawing.Size(153, 21)
        Me.txtNetAvail.TabIndex = 48
        '
        'btnNoNet
        '
        Me.btnNoNet.Location = New System.Drawing.Point(4, 171)
        Me.btnNoNet.Name = "btnNoNet"
        Me.btnNoNet.Size = New System.Drawing.Size(74, 22)
        Me.btnNoNet.TabIndex = 51
        Me.btnNoNet.Text = "No Net"
        '
        'txtNoNet
        '
        Me.txtNoNet.Location = New System.Drawing.Point(84, 172)
        Me.txtNoNet.Name = "txtNoNet"
        Me.txtNoNet.Size = New System.Drawing.Size(153, 21)
        Me.txtNoNet.TabIndex = 50
        '
        'btnNoItem
        '
        Me.btnNoItem.Location = New System.Drawing.Point(4, 198)
        Me.btnNoItem.Name = "btnNoItem"
        Me.btnNoItem.Size = New System.Drawing.Size(74, 22)
        Me.btnNoItem.TabIndex = 53
        Me.btnNoItem.Text = "No Item"
        '
        'txtNoItem
        '
        Me.txtNoItem.Location = New System.Drawing.Point(84, 199)
        Me.txtNoItem.Name = "txtNoItem"
        Me.txtNoItem.Size = New System.Drawing.Size(153, 21)
        Me.txtNoItem.TabIndex = 52
        '
        'btnAlert
        '
        Me.btnAlert.Location = New System.Drawing.Point(4, 225)
        Me.btnAlert.Name = "btnAlert"
        Me.btnAlert.Size = New System.Drawing.Size(74, 22)
        Me.btnAlert.TabIndex = 57
        Me.btnAlert.Text = "Alert"
        '
        'txtAlert
        '
        Me.txtAlert.Location = New System.Drawing.Point(84, 226)
        Me.txtAlert.Name = "txtAlert"
        Me.txtAlert.Size = New System.Drawing.Size(153, 21)
        Me.txtAlert.TabIndex = 56
        '
        'CustomSounds
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnAlert)
        Me.Controls.Add(Me.txtAlert)
        Me.Controls.Add(Me.btnNoItem)
        Me.Controls.Add(Me.txtNoItem)
        Me.Controls.Add(Me.btnNoNet)
        Me.Controls.Add(Me.txtNoNet)
        Me.Controls.Add(Me.btnNetAvail)
        Me.Controls.Add(Me.txtNetAvail)
        Me.Controls.Add(Me.btnPlayGood)
        Me.Controls.Add(Me.lstWavFiles)
        Me.Controls.Add(Me.btnSelectBad)
        Me.Controls.Add(Me.btnSelectGood)
        Me.Controls.Add(Me.txtBad)
        Me.Controls.Add(Me.txtGood)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtVolume)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "CustomSounds"
        Me.Text = "CustomTone"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtVolume As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtBad As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectGood As System.Windows.Forms.Button
    Friend WithEvents btnSelectBad As System.Windows.Forms.Button
    Friend WithEvents lstWavFiles As System.Windows.Forms.ListBox
    Friend WithEvents txtGood As System.Windows.Forms.TextBox
    Friend WithEvents btnPlayGood As System.Windows.Forms.Button
    Friend WithEvents btnNetAvail As System.Windows.Forms.Button
    Friend WithEvents txtNetAvail As System.Windows.Forms.TextBox
    Friend WithEvents btnNoNet As System.Windows.Forms.Button
    Friend WithEvents txtNoNet As System.Windows.Forms.TextBox
    Friend WithEvents btnNoItem As System.Windows.Forms.Button
    Friend WithEvents txtNoItem As System.Windows.Forms.TextBox
    Friend WithEvents btnAlert As System.Windows.Forms.Button
    Friend WithEvents txtAlert As System.Windows.Forms.TextBox
End Class
