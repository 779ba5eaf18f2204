/*
 * Read-only holder for one received UDP message. It carries the ASCII-decoded text, the listener's
 * bound endpoint (any address plus the listening port, as Due_UdpListener passes it) and the
 * sender's endpoint filled in by EndReceive.
 */
using System;
using System.Net;
using System.Net.Sockets;

namespace Due.Net
{
    public class Due_UdpMessageEventArgs : EventArgs
    {
        string _message;
        IPEndPoint _localEndPoint;
        IPEndPoint _remoteEndPoint;

        public Due_UdpMessageEventArgs(string message, IPEndPoint localEndPoint, IPEndPoint remoteEndPoint)
        {
            _message = message;
            _localEndPoint = localEndPoint;
            _remoteEndPoint = remoteEndPoint;
        }

        public string Message
        {
            get { return _message; }
        }

        public IPEndPoint LocalEndPoint
        {
            get{return _localEndPoint;}
        }

        public IPEndPoint RemoteEndPoint
        {
            get{return _remoteEndPoint;}
        }
    }
}
