/*
 * Sends single UDP datagrams and answers questions about this machine's IPv4 identity. The
 * SendMessage overloads pass down one chain: string address to IPAddress, to IPEndPoint, then text
 * to ASCII bytes. They end in the byte-array overload, which opens a new socket for each attempt
 * and either throws on the first failure or retries until a deadline. GetLocalIpAddresses resolves
 * the host name through DNS and keeps only IPv4 addresses, and GetFirstLocalIpAddress and
 * IsCurrentPc build on it.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using log4net;
using System.Linq;

namespace Due.Net
{
    public static class Due_NetUtils
    {
        public const string UDP_MESSAGES_SPLITTER = "$%$";
        public const int DEFAULT_UDP_PORT = 6342;

        public const string DEFAULT_BROADCAST_IP = "255.255.255.255";
        public const string NO_IP = "0.0.0.0";
        public const string LOCALHOST = "localhost";
        public const string LOOPBACK_ADDRESS = "127.0.0.1";

        static ILog _log = LogManager.GetLogger(typeof(Due_NetUtils));

        public static bool SendMessage(string destination, int port, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback)
        {
            // IPAddress.Parse throws for null or malformed text, so a bad destination fails here
            // before any socket is opened. With TimeSpan.Zero a send failure throws as well
            // instead of returning false.
            IPAddress ip = IPAddress.Parse(destination);

            return SendMessage(ip, port, message, dontFragment, enableBroadCast, multicastLoopback, TimeSpan.Zero);
        }

        public static bool SendMessage(string destination, int port, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback, TimeSpan maxRetriesTime)
        {
            IPAddress ip = IPAddress.Parse(destination);

            return SendMessage(ip, port, message, dontFragment, enableBroadCast, multicastLoopback, maxRetriesTime);
        }

        public static bool SendMessage(IPAddress destination, int port, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback, TimeSpan maxRetriesTime)
        {
            IPEndPoint endPoint = new IPEndPoint(destination, port);

            return SendMessage(endPoint, message, dontFragment, enableBroadCast, multicastLoopback, maxRetriesTime);
        }

        public static bool SendMessage(IPEndPoint endPoint, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback, TimeSpan maxRetriesTime)
        {
            // ASCII encoding turns each character outside 0-127 into '?', giving one byte per
            // character; Due_UdpListener decodes incoming datagrams the same way.
            byte[] sendBuffer = Encoding.ASCII.GetBytes(message);

            return SendMessage(endPoint, sendBuffer, dontFragment, enableBroadCast, multicastLoopback, maxRetriesTime);
        }

        //La funzione continua a ripetere il tentativo di invio del messaggio fin quando non scade il tempo maxRetriesTime
        public static bool SendMessage(IPEndPoint endPoint, byte[] message, bool dontFragment, bool enableBroadCast, bool multicastLoopback, TimeSpan maxRetriesTime)
        {
            // A negative maxRetriesTime puts the deadline in the past, so the loop runs once and a
            // failure returns false. Example: 5 seconds sets a deadline five seconds from now, and
            // each failed attempt is logged and retried with no pause until DateTime.Now passes
            // it.
            DateTime timeout = DateTime.Now + maxRetriesTime;
            // Zero means a single attempt whose exception is rethrown to the caller rather than
            // retried, so with zero this method never returns false.
            bool isUnlimited = maxRetriesTime == TimeSpan.Zero;
            Socket socket = null;
            do
            {
                try
                {
                    // A new IPv4 UDP socket is created on every attempt, and the finally block
                    // closes it whether the send succeeded or threw.
                    socket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);

                    // DontFragment sets the IP don't-fragment flag. EnableBroadcast is needed to
                    // send to an address such as DEFAULT_BROADCAST_IP. MulticastLoopback controls
                    // whether multicast datagrams are delivered back to this host.
                    socket.DontFragment = dontFragment;
                    socket.EnableBroadcast = enableBroadCast;
                    socket.MulticastLoopback = multicastLoopback;

                    // SendTo returning only means the datagram was handed to the network stack;
                    // UDP gives no delivery confirmation, so true does not mean it arrived.
                    socket.SendTo(message, endPoint);
                    socket.Close();
                    _log.Info("SendMessage - OK");

                    return true; //ok
                }
                catch (Exception ex)
                {
                    if (ex is SocketException)
                    {
                        SocketException sockEx = (SocketException)ex;
                        _log.Error(string.Format(
                            "SendMessage: ErrorCode={0}; NativeErrorCode={1}; SocketErrorCode={2}",
                            sockEx.ErrorCode, sockEx.NativeErrorCode, sockEx.SocketErrorCode), ex);
                    }
                    else
                    {
                        _log.Error("SendMessage", ex);
                    }

                    if (isUnlimited)
                    {
                        _log.Info("SendMessage - throwing exception");
                        throw ex;
                    }

                    _log.Warn("SendMessage - ignoring exception");
                    //vado a ritentare
                }
                finally
                {
                    if (socket != null)
                    {
                        socket.Close();
                    }
                }
            }
            while (DateTime.Now <= timeout); //finchè il tempo di elaborazione non è emcaduto

            //figurati se ci arrivo mai con maxRet: zero !!!
            _log.Error("SendMessage - timeout");

            return false; //ahi ahi ahi... è andata male
        }

        public static IPAddress GetFirstLocalIpAddress()
        {
            // GetLocalIpAddresses already keeps only IPv4 addresses, so the loop below returns the
            // first element, and null comes back when the host has no IPv4 address.
            IPAddress[] ips = GetLocalIpAddresses();

            if (ips == null || ips.Length == 0)
            {
                return null;
            }

            foreach (IPAddress ip in ips)
            {
                if (ip.AddressFamily == AddressFamily.InterNetwork)
                {
                    return ip;
                }
            }

            return null;
        }

        public static IPAddress[] GetLocalIpAddresses()
        {
            // Dns.GetHostEntry can throw SocketException when the host name cannot be resolved.
            // The filter drops IPv6 entries, so a host with only IPv6 addresses yields an empty
            // array.
            IPHostEntry hostInfo = Dns.GetHostEntry(Dns.GetHostName());
            IPAddress[] ipAddressArray = hostInfo.AddressList.Where(a => a.AddressFamily == AddressFamily.InterNetwork).ToArray();
            return ipAddressArray;
        }

        public static bool IsCurrentPc(string pcIdentifier)
        {
            if (pcIdentifier == null) { throw new ArgumentNullException("pcIdentifier"); }

            if (!Utils.Due_StringUtils.HasContent(pcIdentifier)) { throw new ArgumentException("pcIdentifier can not be empty string."); }

            bool result = Environment.MachineName.Equals(pcIdentifier, StringComparison.InvariantCultureIgnoreCase)
                || LOOPBACK_ADDRESS.Equals(pcIdentifier, StringComparison.InvariantCultureIgnoreCase)
                || LOCALHOST.Equals(pcIdentifier, StringComparison.InvariantCultureIgnoreCase)
                || Array.Exists(GetLocalIpAddresses(), ipAddress => ipAddress.ToString().Equals(pcIdentifier, StringComparison.InvariantCultureIgnoreCase));

            return result;
        }
    }
}
