Option Compare Text
Option Strict On
Option Explicit On
Imports System.IO


Module Module1
    ''' <summary>
    ''' Set by init. Every ReadVar call in this module needs init to have run first.
    ''' </summary>
    Public options As Mvm
    ''' <summary>
    ''' Nothing until init. ReportError and ReportMsg check for this, but InitSounds and SetDateTime
    ''' do not.
    ''' </summary>
    Public audit As log
    Public Soundplayer As AudioClass

    ''' <summary>
    ''' The layout matches the Win32 SYSTEMTIME structure: eight 16-bit fields in this order, passed
    ''' ByRef to CoreDll.
    ''' </summary>
    Public Structure SystemTime
        Public Year As UInt16
        Public Month As UInt16
        Public DayOfWeek As UInt16
        Public Day As UInt16
        Public Hour As UInt16
        Public Minute As UInt16
        Public Second As UInt16
        Public Millisecond As UInt16
    End Structure
    Declare Function GetSystemTime Lib "CoreDll.dll" (ByRef lpSystemTime As SystemTime) As Boolean
    Declare Function SetSystemTime Lib "CoreDll.dll" (ByRef lpSystemTime As SystemTime) As Boolean
    Declare Function GetLastError Lib "CoreDll.dll" Alias "GetLastError" () As Integer
    Public Const FilterShowAll As String = "All"
    Public Const StatusNoScan As String = "NoScan"
    Public Const StatusScanned As String = "Scanned"
    Public Const StatusUpdated As String = "Updated"
    Public Const FilterShowQtyVariance As String = "Variance"
    Public Const Version As String = "2.38Q"
    Public Sub init()
        ' False means the options file is read as plain XML, not decrypted.
        options = New Mvm("MCOptions.set", False)
        audit = New log(options.ReadVar("Logfile"))
    End Sub

    Public Sub InitSounds()
        ' The default is used when Volume is missing or not an integer. For example, "" or "abc"
        ' makes Integer.Parse throw, a message is shown, and 6 is kept.
        Dim SoundVolume As Integer = 6

        Try
            audit.Write("Volume in options file is " & options.ReadVar("Volume"))
            SoundVolume = Integer.Parse(options.ReadVar("Volume"))
        Catch ex As Exception
            MsgBox("Sound volume '" & options.ReadVar("Volume") & "' is invalid.")
        End Try

        Try

            Dim wavgood As String = options.ReadVar("wavGood")
            Dim wavBAD As String = options.ReadVar("wavBad")
            Dim wavNetAvail As String = options.ReadVar("wavNetAvail")
            Dim wavNoNet As String = options.ReadVar("wavNoNet")
            Dim wavNoItem As String = options.ReadVar("wavNoItem")
            Dim wavAlert As String = options.ReadVar("wavAlert")

            Soundplayer = New AudioClass
            Soundplayer.SoundDirectory = "resources"

            ' Note the argument order: the NoNet sound comes before NetAvail, the reverse of the
            ' order the values are read above.
            Soundplayer.populateSettings(SoundVolume, wavgood, wavBAD, wavNoNet, wavNetAvail, wavNoItem, wavAlert)
        Catch ex As Exception
            MsgBox("Sound player entries invalid")
        End Try

    End Sub
    ''' <summary>
    ''' The error is logged only if audit exists, but the message box is always shown.
    ''' </summary>
    Public Sub ReportError(ByVal strError As String)
        If audit IsNot Nothing Then
            audit.Write("Error:" & strError)
        End If
        MsgBox("Error:" & strError)
    End Sub
    Public Sub ReportMsg(ByVal strMsg As String)
        If audit IsNot Nothing Then
            audit.Write("Msg:" & strMsg)
        End If
        MsgBox(strMsg)
    End Sub

    ''' <summary>
    ''' The Substring and Convert calls are outside the Try, so a short or non-numeric string
    ''' throws. Only values out of range, such as month 13, fall back to the fixed date below. A
    ''' two-digit year yy always becomes 2000+yy, so "99" gives 2099.
    ''' </summary>
    Public Function DateFromSPDate(ByVal stringDate As String) As DateTime
        Dim iyear, imonth, iday, ihour, iminute, isecond As Integer
        ' SQL date comes in 'yymmddhhmmss' format
        iyear = 2000 + Convert.ToInt32(stringDate.Substring(0, 2))
        imonth = Convert.ToInt32(stringDate.Substring(2, 2))
        iday = Convert.ToInt32(stringDate.Substring(4, 2))
        ihour = Convert.ToInt32(stringDate.Substring(6, 2))
        iminute = Convert.ToInt32(stringDate.Substring(8, 2))
        isecond = Convert.ToInt32(stringDate.Substring(10, 2))
        Try
            Dim rdate As New System.DateTime(iyear, imonth, iday, ihour, iminute, isecond)
            Return rdate
        Catch ex As Exception
            Return DateTime.Parse("Jan 1, 2001")
        End Try
    End Function
    Public Function SPDate(ByVal DateValue As DateTime) As String

        Try
            ' Writes the same yyMMddHHmmss layout that DateFromSPDate reads. The century is
            ' dropped, so a round trip keeps the year only for 2000 to 2099.
            Return DateValue.ToString("yyMMddHHmmss")
        Catch ex As Exception
            Return DateTime.Parse("Jan 1, 2001").ToString("yyMMddHHmmss")
        End Try
    End Function
    ''' <summary>
    ''' Milliseconds and day of week keep the values that GetSystemTime read. If SetSystemTime
    ''' fails, the error code is logged and False is returned without throwing. Exceptions are
    ''' logged and rethrown.
    ''' </summary>
    Public Function SetDateTime(ByVal DateTimevalue As DateTime) As Boolean
        ' This assumes the DateTimeValue is in the local time and will be converted to utc when saved.
        Dim tdiff As TimeSpan = DateTime.Now.Subtract(DateTime.UtcNow)
        Dim setresult As Boolean = False
        Dim mySystemTime As New SystemTime
        Try
            setresult = GetSystemTime(mySystemTime) ' Read current system time into a structure
            ' SetSystemTime takes UTC. A value whose Kind is Unspecified is treated as local by
            ' ToUniversalTime.
            DateTimevalue = DateTimevalue.ToUniversalTime
            mySystemTime.Year = Convert.ToUInt16(DateTimevalue.Year)
            mySystemTime.Month = Convert.ToUInt16(DateTimevalue.Month)
            mySystemTime.Day = Convert.ToUInt16(DateTimevalue.Day)
            mySystemTime.Hour = Convert.ToUInt16(DateTimevalue.Hour)
            mySystemTime.Minute = Convert.ToUInt16(DateTimevalue.Minute)
            mySystemTime.Second = Convert.ToUInt16(DateTimevalue.Second)
            setresult = SetSystemTime(mySystemTime) ' Set time

            If Not setresult Then
                Dim errorcode As Integer = GetLastError()
                audit.Write("SetDateTime errorcode:" & errorcode)
            End If

        Catch ex As Exception
            audit.Write("Unable to set time to:" & DateTimevalue.ToString)
            Throw New Exception("Unable to set time to :" & DateTimevalue.ToString)
        End Try

        Return setresult
    End Function
    Public Sub GetTime()
        Dim mySystemTime As New SystemTime
        ' The time read here is kept in a local variable and then discarded.
        GetSystemTime(mySystemTime)
    End Sub
    Public Function MyAddressFirstThree() As String
        Return AddressFirstThree(MyAddress())
    End Function
    ''' <summary>
    ''' Needs at least three dot-separated parts. For example, "a.b.c.d" gives "a.b.c." with a
    ''' trailing dot, and fewer parts give "".
    ''' </summary>
    Public Function AddressFirstThree(ByVal Address As String) As String
        Dim addressO() As String = Address.Split(New Char() {"."c})
        Dim addressString As String = ""
        If addressO.GetUpperBound(0) >= 2 Then
            For i As Integer = 0 To 2 ' Just take the first 3 parts of the address
                addressString &= addressO(i) & "."

            Next
        End If

        Return addressString
    End Function
    Public Function AddressLastOne(ByVal Address As String) As String
        ' Ip address is a.b.c.d - this just returns d.
        Try
            Dim addressO() As String = Address.Split(New Char() {"."c})
            ' Fewer than four parts makes the index throw, and the result is "100".
            Return addressO(3)
        Catch ex As Exception
            Return "100"
        End Try
    End Function

    Public Function MyAddress() As String
        Dim ipList As New List(Of Net.IPAddress)
        Dim myAddresses As String = ""
        Try
            ipList.AddRange(Net.Dns.GetHostEntry(Net.Dns.GetHostName).AddressList)
            For Each ipa As Net.IPAddress In ipList
                ' Each match overwrites the last one, so the last qualifying address in the list
                ' wins. The test is on the text, so an address beginning with 100 to 109 also
                ' matches "10". Any failure returns "".
                If ipa.ToString.StartsWith("172") Or ipa.ToString.StartsWith("192") Or ipa.ToString.StartsWith("10") Then
                    myAddresses = ipa.ToString
                End If
            Next
        Catch ex As Exception
            myAddresses = ""
        End Try

        Return myAddresses
    End Function

End Module
