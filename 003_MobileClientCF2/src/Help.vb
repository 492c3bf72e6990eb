Option Compare Text

''' <summary>
''' Support information: the program's, the network's and the battery's.
''' </summary>
Public Class Help

    ''' <summary>
    ''' The list is cleared and then filled in this order: the program's support lines, the network
    ''' lines, and then both battery levels.
    ''' </summary>
    Public Sub DisplaySupportInfo()
        Dim MainMan As MainClass = My.Forms.frmStartup.MainMan
        lstInfo.Items.Clear()
        For Each line As String In MainMan.GetSupportInfo()
            lstInfo.Items.Add(line)
        Next
        For Each line As String In MainMan.CommDataMgr.NetMan.GetNetworkInfo()
            lstInfo.Items.Add(line)
        Next
        lstInfo.Items.Add("Battery: " & MainMan.CommDataMgr.NetMan.GetBatteryStrength())
        lstInfo.Items.Add("Backup Battery: " & MainMan.CommDataMgr.NetMan.GetBatteryBackupStrength())
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Hide keeps the form, and DisplaySupportInfo refills its list the next time it is called.
        Me.Hide()
    End Sub
End Class
