<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStartup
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
        Me.muiMenu = New System.Windows.Forms.MenuItem()
        Me.muiNewCount = New System.Windows.Forms.MenuItem()
        Me.muiViewCount = New System.Windows.Forms.MenuItem()
        Me.muiEnterItem = New System.Windows.Forms.MenuItem()
        Me.muiConnect = New System.Windows.Forms.MenuItem()
        Me.muiOpenSession = New System.Windows.Forms.MenuItem()
        Me.muiOptions = New System.Windows.Forms.MenuItem()
        Me.muiSounds = New System.Windows.Forms.MenuItem()
        Me.muiTools = New System.Windows.Forms.MenuItem()
        Me.muiViewData = New System.Windows.Forms.MenuItem()
        Me.muiSimScan = New System.Windows.Forms.MenuItem()
        Me.muiTestCount = New System.Windows.Forms.MenuItem()
        Me.muiTestReceiving = New System.Windows.Forms.MenuItem()
        Me.muiSupport = New System.Windows.Forms.MenuItem()
        Me.muiAbout = New System.Windows.Forms.MenuItem()
        Me.muiExit = New System.Windows.Forms.MenuItem()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblNetwork = New System.Windows.Forms.Label()
        Me.lblHost = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.muiMenu)
        Me.mainMenu1.MenuItems.Add(Me.muiExit)
        '
        'muiMenu
        '
        Me.muiMenu.MenuItems.Add(Me.muiNewCount)
        Me.muiMenu.MenuItems.Add(Me.muiViewCount)
        Me.muiMenu.MenuItems.Add(Me.muiEnterItem)
        Me.muiMenu.MenuItems.Add(Me.muiConnect)
        Me.muiMenu.MenuItems.Add(Me.muiOpenSession)
        Me.muiMenu.MenuItems.Add(Me.muiOptions)
        Me.muiMenu.MenuItems.Add(Me.muiSounds)
        Me.muiMenu.MenuItems.Add(Me.muiTools)
        Me.muiMenu.MenuItems.Add(Me.muiSupport)
        Me.muiMenu.MenuItems.Add(Me.muiAbout)
        Me.muiMenu.Text = "Menu"
        '
        'muiNewCount
        '
        Me.muiNewCount.Text = "New Count"
        '
        'muiViewCount
        '
        Me.muiViewCount.Text = "View Count"
        '
        'muiEnterItem
        '
        Me.muiEnterItem.Text = "Enter Item"
        '
        'muiConnect
        '
        Me.muiConnect.Text = "Connect"
        '
        'muiOpenSession
        '
        Me.muiOpenSession.Text = "Open Saved Session"
        '
        'muiOptions
        '
        Me.muiOptions.Text = "Options"
        '
        'muiSounds
        '
        Me.muiSounds.Text = "Sounds"
        '
        'muiTools
        '
        Me.muiTools.MenuItems.Add(Me.muiViewData)
        Me.muiTools.MenuItems.Add(Me.muiSimScan)
        Me.muiTools.MenuItems.Add(Me.muiTestCount)
        Me.muiTools.MenuItems.Add(Me.muiTestReceiving)
        Me.muiTools.Text = "Tools"
        '
        'muiViewData
        '
        Me.muiViewData.Text = "View Data"
        '
        'muiSimScan
        '
        Me.muiSimScan.Text = "Simulate Scan"
        '
        'muiTestCount
        '
        Me.muiTestCount.Text = "Test Count"
        '
        'muiTestReceiving
        '
        Me.muiTestReceiving.Text = "Test Receiving Count"
        '
        'muiSupport
        '
        Me.muiSupport.Text = "Support Info"
        '
        'muiAbout
        '
        Me.muiAbout.Text = "About"
        '
        'muiExit
        '
        Me.muiExit.Text = "Exit"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(3, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(234, 28)
        Me.lblTitle.Text = "Mobile Assistant"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCount
        '
        Me.lblCount.ForeColor = System.Drawing.Color.White
        Me.lblCount.Location = New System.Drawing.Point(3, 48)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(234, 40)
        Me.lblCount.Text = "No Count ID."
        '
        'lblNetwork
        '
        Me.lblNetwork.ForeColor = System.Drawing.Color.White
        Me.lblNetwork.Location = New System.Drawing.Point(3, 96)
        Me.lblNetwork.Name = "lblNetwork"
        Me.lblNetwork.Size = New System.Drawing.Size(234, 20)
        Me.lblNetwork.Text = "No Network"
        '
        'lblHost
        '
        Me.lblHost.ForeColor = System.Drawing.Color.White
        Me.lblHost.Location = New System.Drawing.Point(3, 118)
        Me.lblHost.Name = "lblHost"
        Me.lblHost.Size = New System.Drawing.Size(234, 20)
        Me.lblHost.Text = "Host not connected"
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Location = New System.Drawing.Point(3, 150)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(234, 60)
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(3, 218)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(234, 20)
        '
        'frmStartup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblHost)
        Me.Controls.Add(Me.lblNetwork)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.lblTitle)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MaximizeBox = False
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmStartup"
        Me.Text = "Mobile Assistant"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents muiMenu As System.Windows.Forms.MenuItem
    Friend WithEvents muiNewCount As System.Windows.Forms.MenuItem
    Friend WithEvents muiViewCount As System.Windows.Forms.MenuItem
    Friend WithEvents muiEnterItem As System.Windows.Forms.MenuItem
    Friend WithEvents muiConnect As System.Windows.Forms.MenuItem
    Friend WithEvents muiOpenSession As System.Windows.Forms.MenuItem
    Friend WithEvents muiOptions As System.Windows.Forms.MenuItem
    Friend WithEvents muiSounds As System.Windows.Forms.MenuItem
    Friend WithEvents muiTools As System.Windows.Forms.MenuItem
    Friend WithEvents muiViewData As System.Windows.Forms.MenuItem
    Friend WithEvents muiSimScan As System.Windows.Forms.MenuItem
    Friend WithEvents muiTestCount As System.Windows.Forms.MenuItem
    Friend WithEvents muiTestReceiving As System.Windows.Forms.MenuItem
    Friend WithEvents muiSupport As System.Windows.Forms.MenuItem
    Friend WithEvents muiAbout As System.Windows.Forms.MenuItem
    Friend WithEvents muiExit As System.Windows.Forms.MenuItem
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents lblNetwork As System.Windows.Forms.Label
    Friend WithEvents lblHost As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
End Class
