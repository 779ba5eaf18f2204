' Stands in for Due_NetUtils of the handheld's network library EasyPDA_NET (missing from the repository): the
' state of the network interface the device works through, read from this machine's own interfaces
' (OpenNETCF stand-in) and, for a wireless adapter, from /proc/net/wireless.
Imports System.Net
Imports OpenNETCF.Net
Imports OpenNETCF.Net.NetworkInformation

Namespace Due.NET

    Public NotInheritable Class Due_NetUtils

        Private Sub New()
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
