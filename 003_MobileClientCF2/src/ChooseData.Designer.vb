<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents LabelSessionType As System.Windows.Forms.Label
    Friend WithEvents btnLoadRecv As System.Windows.Forms.Button
    Friend WithEvents btnLoadInventory As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.LabelSessionType = New System.Windows.Forms.Label()
        Me.btnLoadRecv = New System.Windows.Forms.Button()
        Me.btnLoadInventory = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ListBox1.Location = New System.Drawing.Point(3, 108)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(234, 132)
        Me.ListBox1.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(49, 270)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(70, 33)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "Open"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(125, 270)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(71, 33)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'LabelSessionType
        '
        Me.LabelSessionType.Location = New System.Drawing.Point(3, 85)
        Me.LabelSessionType.Name = "LabelSessionType"
        Me.LabelSessionType.Size = New System.Drawing.Size(229, 20)
        Me.LabelSessionType.Text = "Saved Sessions  "
        '
        'btnLoadRecv
        '
        Me.btnLoadRecv.Location = New System.Drawing.Point(32, 39)
        Me.btnLoadRecv.Name = "btnLoadRecv"
        Me.btnLoadRecv.Size = New System.Drawing.Size(79, 33)
        Me.btnLoadRecv.TabIndex = 4
        Me.btnLoadRecv.Text = "Receiving"
        '
        'btnLoadInventory
        '
        Me.btnLoadInventory.Location = New System.Drawing.Point(132, 39)
        Me.btnLoadInventory.Name = "btnLoadInventory"
        Me.btnLoadInventory.Size = New System.Drawing.Size(79, 33)
        Me.btnLoadInventory.TabIndex = 6
        Me.btnLoadInventory.Text = "Inventory"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(8, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 33)
        Me.Label1.Text = "Look for Session Type:"
        '
        'ChooseData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnLoadInventory)
        Me.Controls.Add(Me.btnLoadRecv)
        Me.Controls.Add(Me.LabelSessionType)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.ListBox1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "ChooseData"
        Me.Text = "Review History Files"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

End Class
