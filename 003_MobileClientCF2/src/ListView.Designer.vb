<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListView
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
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.muiEnterSKU = New System.Windows.Forms.MenuItem()
        Me.muiCurrentItem = New System.Windows.Forms.MenuItem()
        Me.muiViewCurrentItem = New System.Windows.Forms.MenuItem()
        Me.muiScanCurrentItem = New System.Windows.Forms.MenuItem()
        Me.muiViewCurrentItemEdits = New System.Windows.Forms.MenuItem()
        Me.muiSortBy = New System.Windows.Forms.MenuItem()
        Me.muiItemNumber = New System.Windows.Forms.MenuItem()
        Me.muiDescription = New System.Windows.Forms.MenuItem()
        Me.muiScanOrder = New System.Windows.Forms.MenuItem()
        Me.muiShowItems = New System.Windows.Forms.MenuItem()
        Me.muiAll = New System.Windows.Forms.MenuItem()
        Me.muiScanned = New System.Windows.Forms.MenuItem()
        Me.muiNotScanned = New System.Windows.Forms.MenuItem()
        Me.muiVariance = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.muiAlwaysAdd = New System.Windows.Forms.MenuItem()
        Me.muiAlwaysDiscard = New System.Windows.Forms.MenuItem()
        Me.muiViewAllFields = New System.Windows.Forms.MenuItem()
        Me.muiClose = New System.Windows.Forms.MenuItem()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.lblSessionStatus = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblTitle2 = New System.Windows.Forms.Label()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        ' 
        ' mainMenu1
        ' 
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.muiClose)
        ' 
        ' MenuItem1
        ' 
        Me.MenuItem1.MenuItems.Add(Me.muiEnterSKU)
        Me.MenuItem1.MenuItems.Add(Me.muiCurrentItem)
        Me.MenuItem1.MenuItems.Add(Me.muiSortBy)
        Me.MenuItem1.MenuItems.Add(Me.muiShowItems)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.MenuItems.Add(Me.muiViewAllFields)
        Me.MenuItem1.Text = "Menu (F1)"
        ' 
        ' muiEnterSKU
        ' 
        Me.muiEnterSKU.Text = "Enter Barcode/Item"
        ' 
        ' muiCurrentItem
        ' 
        Me.muiCurrentItem.MenuItems.Add(Me.muiViewCurrentItem)
        Me.muiCurrentItem.MenuItems.Add(Me.muiScanCurrentItem)
        Me.muiCurrentItem.MenuItems.Add(Me.muiViewCurrentItemEdits)
        Me.muiCurrentItem.MenuItems.Add(Me.MenuItem3)
        Me.muiCurrentItem.Text = "Current Item"
        ' 
        ' muiViewCurrentItem
        ' 
        Me.muiViewCurrentItem.Text = "View"
        ' 
        ' muiScanCurrentItem
        ' 
        Me.muiScanCurrentItem.Text = "Set as Scanned"
        ' 
        ' muiViewCurrentItemEdits
        ' 
        Me.muiViewCurrentItemEdits.Text = "View Edits"
        ' 
        ' muiSortBy
        ' 
        Me.muiSortBy.MenuItems.Add(Me.muiItemNumber)
        Me.muiSortBy.MenuItems.Add(Me.muiDescription)
        Me.muiSortBy.MenuItems.Add(Me.muiScanOrder)
        Me.muiSortBy.Text = "Sort by"
        ' 
        ' muiItemNumber
        ' 
        Me.muiItemNumber.Text = "Item Number"
        ' 
        ' muiDescription
        ' 
        Me.muiDescription.Text = "Description"
        ' 
        ' muiScanOrder
        ' 
        Me.muiScanOrder.Text = "Scan Order"
        ' 
        ' muiShowItems
        ' 
        Me.muiShowItems.MenuItems.Add(Me.muiAll)
        Me.muiShowItems.MenuItems.Add(Me.muiScanned)
        Me.muiShowItems.MenuItems.Add(Me.muiNotScanned)
        Me.muiShowItems.MenuItems.Add(Me.muiVariance)
        Me.muiShowItems.Text = "Show Items"
        ' 
        ' muiAll
        ' 
        Me.muiAll.Text = "All"
        ' 
        ' muiScanned
        ' 
        Me.muiScanned.Text = "Scanned"
        ' 
        ' muiNotScanned
        ' 
        Me.muiNotScanned.Text = "Not Scanned"
        ' 
        ' muiVariance
        ' 
        Me.muiVariance.Text = "Variance"
        ' 
        ' MenuItem2
        ' 
        Me.MenuItem2.MenuItems.Add(Me.muiAlwaysAdd)
        Me.MenuItem2.MenuItems.Add(Me.muiAlwaysDiscard)
        Me.MenuItem2.Text = "Options"
        ' 
        ' muiAlwaysAdd
        ' 
        Me.muiAlwaysAdd.Text = "Always Add Unknown Items"
        ' 
        ' muiAlwaysDiscard
        ' 
        Me.muiAlwaysDiscard.Text = "Always Discard Unknown Items"
        ' 
        ' muiViewAllFields
        ' 
        Me.muiViewAllFields.Text = "View All Fields"
        ' 
        ' muiClose
        ' 
        Me.muiClose.Text = "Close (F2)"
        ' 
        ' DataGrid1
        ' 
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb((CType((128), Byte)), (CType((128), Byte)), (CType((128), Byte)))
        Me.DataGrid1.Location = New System.Drawing.Point(0, 34)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.RowHeadersVisible = False
        Me.DataGrid1.Size = New System.Drawing.Size(240, 229)
        Me.DataGrid1.TabIndex = 1
        ' 
        ' lblSessionStatus
        ' 
        Me.lblSessionStatus.ForeColor = System.Drawing.Color.White
        Me.lblSessionStatus.Location = New System.Drawing.Point(3, 266)
        Me.lblSessionStatus.Name = "lblSessionStatus"
        Me.lblSessionStatus.Size = New System.Drawing.Size(234, 20)
        ' 
        ' lblTitle
        ' 
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0F, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, -1)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(89, 20)
        Me.lblTitle.Text = "List View"
        ' 
        ' lblTitle2
        ' 
        Me.lblTitle2.Font = New System.Drawing.Font("Tahoma", 8.0F, System.Drawing.FontStyle.Regular)
        Me.lblTitle2.ForeColor = System.Drawing.Color.White
        Me.lblTitle2.Location = New System.Drawing.Point(3, 18)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.Size = New System.Drawing.Size(234, 20)
        Me.lblTitle2.Text = "Count ID"
        ' 
        ' lblFilter
        ' 
        Me.lblFilter.Font = New System.Drawing.Font("Tahoma", 9.0F, System.Drawing.FontStyle.Bold)
        Me.lblFilter.Location = New System.Drawing.Point(80, -1)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(160, 20)
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' 
        ' MenuItem3
        ' 
        Me.MenuItem3.Text = "Orders"
        ' 
        ' ListView
        ' 
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0F, 96.0F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.lblTitle2)
        Me.Controls.Add(Me.lblSessionStatus)
        Me.Controls.Add(Me.lblTitle)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "ListView"
        Me.Text = "List View"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents muiClose As System.Windows.Forms.MenuItem
    Friend WithEvents muiSortBy As System.Windows.Forms.MenuItem
    Friend WithEvents muiShowItems As System.Windows.Forms.MenuItem
    Friend WithEvents muiItemNumber As System.Windows.Forms.MenuItem
    Friend WithEvents muiDescription As System.Windows.Forms.MenuItem
    Friend WithEvents muiScanOrder As System.Windows.Forms.MenuItem
    Friend WithEvents muiAll As System.Windows.Forms.MenuItem
    Friend WithEvents muiScanned As System.Windows.Forms.MenuItem
    Friend WithEvents muiNotScanned As System.Windows.Forms.MenuItem
    Friend WithEvents lblSessionStatus As System.Windows.Forms.Label
    Friend WithEvents muiEnterSKU As System.Windows.Forms.MenuItem
    Friend WithEvents muiVariance As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents muiAlwaysAdd As System.Windows.Forms.MenuItem
    Friend WithEvents muiAlwaysDiscard As System.Windows.Forms.MenuItem
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblTitle2 As System.Windows.Forms.Label
    Friend WithEvents muiCurrentItem As System.Windows.Forms.MenuItem
    Friend WithEvents muiViewCurrentItem As System.Windows.Forms.MenuItem
    Friend WithEvents muiScanCurrentItem As System.Windows.Forms.MenuItem
    Friend WithEvents muiViewCurrentItemEdits As System.Windows.Forms.MenuItem
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents muiViewAllFields As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
End Class
