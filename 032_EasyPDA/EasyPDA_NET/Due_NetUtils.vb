' The handheld app's network library EasyPDA_NET (missing from the repository): the state of the network interface
' the device works through, read from this machine's own interfaces (OpenNETCF stand-in) and, for a wireless
' adapter, from /proc/net/wireless; the reachability check of the restaurant server (ICMP ping of the setting
' IpServerPing).
Imports System.Net
Imports log4net
Imports EasyPDA_Settings
Imports OpenNETCF.Net
Imports OpenNETCF.Net.NetworkInformation

Namespace Due.NET

    Public NotInheritable Class Due_NetUtils

        Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_NetUtils))

        Private Sub New()
        End Sub

        ''' <summary>
        ''' True when the server answers a ping. The address is the setting IpServerPing (the server's IpAddress
        ''' when that is empty); each attempt waits PingTimeout seconds, and PingMaxFail attempts are made before
        ''' giving up (at least one). With logFailure a failure is logged under the caller's name.
        ''' </summary>
        Public Shared Function PingServer(ByVal caller As String, ByVal logFailure As Boolean) As Boolean
            Dim address As String = SettingsHandler.Settings.GetString("IpServerPing").Trim()
            If address = "" Then address = SettingsHandler.Settings.GetString("IpAddress").Trim()
            Dim timeout As Integer = SettingsHandler.Settings.GetInt("PingTimeout") * 1000
            Dim attempts As Integer = Math.Max(1, SettingsHandler.Settings.GetInt("PingMaxFail"))
            Dim lastError As String = String.Empty

            Using pinger As New Global.System.Net.NetworkInformation.Ping()
                For attempt As Integer = 1 To attempts
                    Try
                        Dim reply As Global.System.Net.NetworkInformation.PingReply = pinger.Send(address, timeout)
                        If reply.Status = Global.System.Net.NetworkInformation.IPStatus.Success Then Return True
                        lastError = reply.Status.ToString()
                    Catch ex As Exception
                        lastError = ex.Message
                    End Try
                Next
            End Using

            If logFailure Then
                _log.Warn(caller & ": server " & address & " not reachable after " & attempts & " attempts (" & lastError & ")")
            End If
            Return False
        End Function

        ''' <summary>
        ''' Sets the device up to work through the interface. The interfaces of this machine are configured by its
        ''' system, so this checks that the interface is connected and has an address, and fails when it has not.
        ''' </summary>
        Public Shared Sub Setup(ByVal networkInterface As INetworkInterface)
            If networkInterface Is Nothing Then Throw New ArgumentNullException("networkInterface")
            If networkInterface.OperationalStatus <> OperationalStatus.Up OrElse networkInterface.CurrentIpAddress.Equals(IPAddress.None) Then
                Throw New InvalidOperationException("The network interface " & networkInterface.Name & " is not connected")
            End If
            _log.Info("Setup: " & networkInterface.Name & " " & networkInterface.CurrentIpAddress.ToString() & "/" & networkInterface.CurrentSubnetMask.ToString())
        End Sub

        ''' <summary>
        ''' The interfaces of this machine, loopback excluded.
        ''' </summary>
        Public Shared Function AvailableNetworkInterfaces() As List(Of INetworkInterface)
            Return NetworkInterface.GetAllNetworkInterfaces().Where(Function(n) n.NetworkInterfaceType <> NetworkInterfaceType.Loopback).ToList()
        End Function

        ''' <summary>
        ''' The interface in use: the first one up with an IPv4 address, a wireless one first; Nothing when none is.
        ''' </summary>
        Public Shared ReadOnly Property CurrentNetworkInterface() As INetworkInterface
            Get
                Dim candidates As List(Of INetworkInterface) = AvailableNetworkInterfaces().Where(Function(n) n.OperationalStatus = OperationalStatus.Up AndAlso Not n.CurrentIpAddress.Equals(IPAddress.None)).ToList()
                Dim wireless As INetworkInterface = candidates.FirstOrDefault(Function(n) n.NetworkInterfaceType = NetworkInterfaceType.Wireless80211)
                If wireless IsNot Nothing Then Return wireless
                Return candidates.FirstOrDefault()
            End Get
        End Property

        Private Shared Function RequireCurrent() As INetworkInterface
            Dim current As INetworkInterface = CurrentNetworkInterface
            If current Is Nothing Then Throw New InvalidOperationException("No network interface is connected")
            Return current
        End Function

        ''' <summary>
        ''' The wireless network the interface is joined to (its adapter's description); empty for a wired one.
        ''' </summary>
        Public Shared ReadOnly Property CurrentNetworkInterfaceAccessPoint() As String
            Get
                Dim current As INetworkInterface = RequireCurrent()
                If current.NetworkInterfaceType <> NetworkInterfaceType.Wireless80211 Then Return String.Empty
                Return current.Description
            End Get
        End Property

        ''' <summary>
        ''' The signal level in dBm of a wireless interface; 0 for a wired one.
        ''' </summary>
        Public Shared ReadOnly Property CurrentNetworkInterfaceSignalStrengthDb() As Integer
            Get
                Dim current As INetworkInterface = RequireCurrent()
                If current.NetworkInterfaceType <> NetworkInterfaceType.Wireless80211 Then Return 0
                Return ReadWirelessLevel(current.Name)
            End Get
        End Property

        ''' <summary>
        ''' The signal quality in six steps; NotAWirelessAdapter for a wired interface.
        ''' </summary>
        Public Shared ReadOnly Property CurrentNetworkInterfaceSignalStrengthQuality() As StrengthType
            Get
                Dim current As INetworkInterface = RequireCurrent()
                If current.NetworkInterfaceType <> NetworkInterfaceType.Wireless80211 Then Return StrengthType.NotAWirelessAdapter
                Dim db As Integer = ReadWirelessLevel(current.Name)
                If db >= -50 Then Return StrengthType.Excellent
                If db >= -60 Then Return StrengthType.VeryGood
                If db >= -70 Then Return StrengthType.Good
                If db >= -80 Then Return StrengthType.Low
                If db >= -90 Then Return StrengthType.VeryLow
                Return StrengthType.NoSignal
            End Get
        End Property

        ''' <summary>
        ''' The state of the interface in use; Down when none is connected.
        ''' </summary>
        Public Shared ReadOnly Property CurrentNetworkInterfaceOperationalStatus() As OperationalStatus
            Get
                Dim current As INetworkInterface = CurrentNetworkInterface
                If current Is Nothing Then Return OperationalStatus.Down
                Return current.OperationalStatus
            End Get
        End Property

        Public Shared ReadOnly Property CurrentNetworkInterfaceGatewayAddress() As IPAddress
            Get
                Return RequireCurrent().GatewayAddress
            End Get
        End Property

        ' /proc/net/wireless lists each adapter as "wlan0: 0000   54.  -56.  -256 ...": status, link quality,
        ' signal level (dBm), noise.
        Private Shared Function ReadWirelessLevel(ByVal name As String) As Integer
            For Each line As String In File.ReadAllLines("/proc/net/wireless")
                Dim parts As String() = line.Trim().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length >= 4 AndAlso parts(0) = name & ":" Then
                    Return CInt(Double.Parse(parts(3).TrimEnd("."c), Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            Throw New InvalidOperationException("No signal reading for " & name)
        End Function

    End Class

End Namespace
