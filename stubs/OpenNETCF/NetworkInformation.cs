// Stands in for OpenNETCF.Net.NetworkInformation (OpenNETCF Smart Device Framework): the device's network
// interfaces, answered from this machine's own interfaces (System.Net.NetworkInformation).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using Sys = System.Net.NetworkInformation;

namespace OpenNETCF.Net.NetworkInformation
{
    public enum OperationalStatus
    {
        Up = 1,
        Down = 2,
        Testing = 3,
        Unknown = 4,
        Dormant = 5,
        NotPresent = 6,
        LowerLayerDown = 7,
    }

    public enum NetworkInterfaceType
    {
        Unknown = 1,
        Ethernet = 6,
        TokenRing = 9,
        Fddi = 15,
        Ppp = 23,
        Loopback = 24,
        Slip = 28,
        Atm = 37,
        Wireless80211 = 71,
        Tunnel = 131,
    }

    public interface INetworkInterface
    {
        string Name { get; }
        string Description { get; }
        NetworkInterfaceType NetworkInterfaceType { get; }
        OperationalStatus OperationalStatus { get; }
        IPAddress CurrentIpAddress { get; }
        IPAddress CurrentSubnetMask { get; }
        IPAddress GatewayAddress { get; }
        PhysicalAddress GetPhysicalAddress();
    }

    /// <summary>One of this machine's network interfaces</summary>
    public class NetworkInterface : INetworkInterface
    {
        private readonly Sys.NetworkInterface _nic;

        protected NetworkInterface(Sys.NetworkInterface nic) { _nic = nic; }

        public static INetworkInterface[] GetAllNetworkInterfaces()
        {
            return Sys.NetworkInterface.GetAllNetworkInterfaces()
                .Select(n => (INetworkInterface)new NetworkInterface(n))
                .ToArray();
        }

        public string Name { get { return _nic.Name; } }

        public string Description { get { return _nic.Description; } }

        public NetworkInterfaceType NetworkInterfaceType
        {
            get
            {
                switch (_nic.NetworkInterfaceType)
                {
                    case Sys.NetworkInterfaceType.Ethernet: return NetworkInterfaceType.Ethernet;
                    case Sys.NetworkInterfaceType.Wireless80211: return NetworkInterfaceType.Wireless80211;
                    case Sys.NetworkInterfaceType.Loopback: return NetworkInterfaceType.Loopback;
                    case Sys.NetworkInterfaceType.Ppp: return NetworkInterfaceType.Ppp;
                    case Sys.NetworkInterfaceType.Tunnel: return NetworkInterfaceType.Tunnel;
                    default: return NetworkInterfaceType.Unknown;
                }
            }
        }

        public OperationalStatus OperationalStatus
        {
            get
            {
                switch (_nic.OperationalStatus)
                {
                    case Sys.OperationalStatus.Up: return OperationalStatus.Up;
                    case Sys.OperationalStatus.Down: return OperationalStatus.Down;
                    case Sys.OperationalStatus.Testing: return OperationalStatus.Testing;
                    case Sys.OperationalStatus.Dormant: return OperationalStatus.Dormant;
                    case Sys.OperationalStatus.NotPresent: return OperationalStatus.NotPresent;
                    case Sys.OperationalStatus.LowerLayerDown: return OperationalStatus.LowerLayerDown;
                    default: return OperationalStatus.Unknown;
                }
            }
        }

        private UnicastIPAddressInformation IPv4
        {
            get
            {
                return _nic.GetIPProperties().UnicastAddresses
                    .FirstOrDefault(a => a.Address.AddressFamily == System.Net.Sockets.AddressFamily.InterNetwork);
            }
        }

        public IPAddress CurrentIpAddress
        {
            get { var a = IPv4; return a == null ? IPAddress.None : a.Address; }
        }

        public IPAddress CurrentSubnetMask
        {
            get
            {
                var a = IPv4;
                if (a == null) return IPAddress.None;
                try { if (a.IPv4Mask != null) return a.IPv4Mask; } catch (NotImplementedException) { }
                int bits = a.PrefixLength;
                uint mask = bits == 0 ? 0u : 0xFFFFFFFFu << (32 - bits);
                return new IPAddress(new[] { (byte)(mask >> 24), (byte)(mask >> 16), (byte)(mask >> 8), (byte)mask });
            }
        }

        public IPAddress GatewayAddress
        {
            get
            {
                var g = _nic.GetIPProperties().GatewayAddresses
                    .FirstOrDefault(a => a.Address.AddressFamily == System.Net.Sockets.AddressFamily.InterNetwork);
                return g == null ? IPAddress.None : g.Address;
            }
        }

        public PhysicalAddress GetPhysicalAddress() { return _nic.GetPhysicalAddress(); }

        public override string ToString() { return Name; }
    }
}
