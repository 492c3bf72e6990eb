' Tracks whether the device has a network path and wraps a HostPort link to the host, turning both
' into events for the rest of the client. A system-state watch on the connection count calls
' UpdateNetworkStatus on each change. UpdateNetworkStatus treats external power as a USB cradle
' link, otherwise checks the connection count, then plays a sound and raises
' NetworkAvailableChange. Connect routes dotted four-part addresses to HostPort's direct call and
' everything else to its other connect call. HostPort's own change event is re-raised as
' HostCommunicationChange. With Option Compare Text, the string tests on "." and "1" compare
' without regard to case.
Option Compare Text
Imports System.Collections.Generic
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.WindowsMobile.Status

Public Class NetworkManager
   Delegate Sub HostCommunicationChangeEventHandler(ByVal sender As Object, ByVal ce As ConnectionEventArgs)

   Event HostCommunicationChange As HostCommunicationChangeEventHandler

   Delegate Sub NetworkAvailableChangeEventHandler(ByVal sender As Object, ByVal ce As ConnectionEventArgs)

   Event NetworkAvailableChange As NetworkAvailableChangeEventHandler

   Private WithEvents NetworkConnection As New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.ConnectionsCount)
   Public WithEvents hp As New HostPort

   ''' <summary>
   ''' Reports external power as being cradled. PowerExternal reads "1" when powered, and any
   ''' failure reading it is logged and counted as not cradled.
   ''' </summary>
   Function Cradled() As Boolean

      Dim NetSupply As New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.PowerExternal)
      Try
         Return (NetSupply.CurrentValue.ToString = "1")
      Catch ex As Exception
         audit.Write("Status.systemstate error:" & ex.Message)
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Fires whenever the system connection count changes, so listeners get a fresh
   ''' NetworkAvailableChange without polling.
   ''' </summary>
   Private Sub networkConnectionState_Changed(ByVal sender As Object, ByVal args As Microsoft.WindowsMobile.Status.ChangeEventArgs) Handles NetworkConnection.Changed
      UpdateNetworkStatus()
   End Sub

   Sub UpdateNetworkStatus()
      Dim CArgs As New ConnectionEventArgs

      ' The cradle is checked first, so a cradled device reports available even when the
      ' connection count is zero.
      If Cradled() Then
         audit.Write("USB available")
         Soundplayer.NetAvail()
         CArgs.Available = True
         CArgs.Reason = "USB Network Available"
      Else
         ' The count is read again for the test below, so the logged figure and the tested one
         ' come from separate reads.
         audit.Write(NetworkConnectionCount() & " connections available.")
         If NetworkConnectionCount() > 0 Then
            Soundplayer.NetAvail()
            CArgs.Available = True
            CArgs.Reason = "Network Available"
         Else
            CArgs.Available = False
            CArgs.Reason = "No Network"
            Soundplayer.NoNet()
         End If
      End If

      RaiseEvent NetworkAvailableChange(Me, CArgs)
   End Sub

   ''' <summary>
   ''' Returns False instead of throwing on any failure. A port of zero or less is thrown and caught
   ''' here, so it is logged like any other error.
   ''' </summary>
   Function Connect(ByVal Hostname As String, ByVal PortNumber As Integer) As Boolean
      Dim ReturnValue As Boolean = False

      Dim DotCount As Integer
      Try
         If PortNumber > 0 Then
            For Each c As Char In Hostname
               If c = "." Then
                  DotCount += 1
               End If
            Next

            If DotCount = 3 Then
               ReturnValue = hp.connectDirect(Hostname, PortNumber)
            Else
               ReturnValue = hp.connect(Hostname, PortNumber)
            End If
         Else
            Throw New Exception("Invalid Port in settings file")
         End If
      Catch ex As Exception
         audit.Write("Unable to connect to " & Hostname & " on port " & PortNumber & "err: " & ex.Message)
      End Try
      Return ReturnValue
   End Function

   Sub Disconnect()
      hp.Disconnect()
      audit.Write("Disconnecting.")
   End Sub

   ''' <summary>
   ''' Copies HostPort's Connected flag into the event args; Reason is left empty on this path.
   ''' </summary>
   Sub HpConnectionChange() Handles hp.ComunicationChange
      Dim CArgs As New ConnectionEventArgs
      CArgs.Connected = hp.Connected
      CArgs.Reason = ""

      RaiseEvent HostCommunicationChange(Me, CArgs)
   End Sub

   ReadOnly Property NetworkAvailable() As Boolean
      Get
         ' Or, not OrElse, so Cradled is always evaluated even when connections exist.
         Return (NetworkConnectionCount() > 0) Or Cradled()
      End Get
   End Property

   Function NetworkConnectionCount() As Integer
      Dim NetCount As New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.ConnectionsNetworkCount)

      Dim Count As Integer = 0
      Try
         ' A missing or non-numeric value leaves Count at zero, which reads as no network.
         Count = Integer.Parse(NetCount.CurrentValue.ToString)
      Catch ex As Exception

      End Try
      Return Count
   End Function

   Function NetworkAdapters() As String
      Dim NetAdapters As New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.ConnectionsNetworkAdapters)

      Return NetAdapters.CurrentValue.ToString
   End Function

   Function GetNetworkInfo() As List(Of String)
      Dim theList As New List(Of String)
      ' Four lines in fixed order: addresses, connection count, adapters, cradle flag.
      theList.Add(GetOwnAddresses())
      theList.Add("Count: " & NetworkConnectionCount())
      theList.Add("Adapters: " & NetworkAdapters())
      theList.Add("On Cradle: " & Cradled())
      Return theList
   End Function

   Function GetOwnAddresses() As String
      Dim addrlist As New System.Collections.Generic.List(Of System.Net.IPAddress)
      Dim AddressesInUse As String = "IP: "
      Try
         ' Every address of the device's own host name is appended, each followed by three spaces.
         ' On failure, the exception text replaces the whole line.
         addrlist.AddRange(Dns.GetHostEntry(Dns.GetHostName).AddressList)
         For Each item As IPAddress In addrlist
            AddressesInUse &= (item.ToString & "   ")
         Next
      Catch ex As Exception
         AddressesInUse = ex.ToString
      End Try

      Return AddressesInUse
   End Function

   Function GetBatteryStrength() As String
      ' Returns the name of the battery level enum value, not a percentage.
      Return Microsoft.WindowsMobile.Status.SystemState.PowerBatteryStrength.ToString

   End Function

   Function GetBatteryBackupStrength() As String
      Return Microsoft.WindowsMobile.Status.SystemState.PowerBatteryBackupStrength.ToString
   End Function


   Function CheckBattery() As Boolean

   End Function
End Class
