<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpecialOrderView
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
        Me.lblItemNumber = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.lstOrders = New System.Windows.Forms.ListBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 3)
        Me.lblTitle.Size = New System.Drawing.Size(234, 24)
        Me.lblTitle.Text = "Special Orders"
        Me.lblTitle.Name = "lblTitle"
        '
        'lblItemNumber
        '
        Me.lblItemNumber.Location = New System.Drawing.Point(3, 32)
        Me.lblItemNumber.Size = New System.Drawing.Size(234, 20)
        Me.lblItemNumber.Name = "lblItemNumber"
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(3, 54)
        Me.lblDesc.Size = New System.Drawing.Size(234, 20)
        Me.lblDesc.Name = "lblDesc"
        '
        'lstOrders
        '
        Me.lstOrders.Location = New System.Drawing.Point(3, 80)
        Me.lstOrders.Size = New System.Drawing.Size(234, 164)
        Me.lstOrders.TabIndex = 1
        Me.lstOrders.Name = "lstOrders"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(85, 254)
        Me.cmdClose.Size = New System.Drawing.Size(70, 33)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.cmdClose.Name = "cmdClose"
        '
        'SpecialOrderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lstOrders)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.lblItemNumber)
        Me.Controls.Add(Me.lblTitle)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "SpecialOrderView"
        Me.Text = "Special Orders"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblItemNumber As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lstOrders As System.Windows.Forms.ListBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
