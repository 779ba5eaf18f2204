using System;
using System.Globalization;
using System.Net;
using System.Net.Sockets;

namespace FenreTix.Classes.Web
{
    /// <summary>
    /// Wake-on-LAN packet: six 0xFF bytes and sixteen times the MAC address, broadcast over UDP port 9.
    /// </summary>
    public class MITEBEX_MagicPacket
    {
        private readonly byte[] _packet = new byte[6 + 16 * 6];

        public MITEBEX_MagicPacket(string macAddress)
        {
            string hex = (macAddress ?? string.Empty).Replace(":", "").Replace("-", "").Replace(".", "").Trim();
            if (hex.Length != 12) throw new ArgumentException("Invalid MAC address '" + macAddress + "'", "macAddress");
            byte[] mac = new byte[6];
            for (int i = 0; i < 6; i++)
                mac[i] = byte.Parse(hex.Substring(i * 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture);
            for (int i = 0; i < 6; i++) _packet[i] = 0xFF;
            for (int r = 0; r < 16; r++) Buffer.BlockCopy(mac, 0, _packet, 6 + r * 6, 6);
        }

        public byte[] Packet { get { return _packet; } }

        /// <summary>
        /// Sends the packet; returns the number of bytes sent.
        /// </summary>
        public int WakeUp()
        {
            using (UdpClient client = new UdpClient())
            {
                client.EnableBroadcast = true;
                return client.Send(_packet, _packet.Length, new IPEndPoint(IPAddress.Broadcast, 9));
            }
        }
    }
}
