' SKELETON
Public Class frmStartup
    Inherits Form
    Public MainMan As MainClass
End Class
Public Class Help
    Inherits Form
    Public Sub DisplaySupportInfo()
    End Sub
End Class
Public Class EditOptions
    Inherits Form
    Public Sub ReadIntoFields()
    End Sub
End Class
Public Class SpecialOrderView
    Inherits Form
    Friend lblItemNumber As New Label, lblDesc As New Label, lstOrders As New ListBox
End Class
