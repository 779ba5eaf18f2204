/*
 * Keeps UDP listening going on any number of ports and passes sending on to Due_NetUtils. Each
 * port maps to one Due_UdpListener in _listeners, and all three listener events are raised again
 * with this manager as sender. A listener stops itself after every message, so the Stopped handler
 * restarts it for as long as its port is still registered. Removing the port from _listeners
 * before stopping is what ends the restart cycle.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Net;
using Due.Events;
using Due.Sys;

namespace Due.Net
{
    public class Due_UdpMessagesManager : Due_BaseManager
    {
        public event Due_UdpMessageEvent MessageReceived;
        public event Due_ValueEvent<IPEndPoint> Started;
        public event Due_ValueEvent<IPEndPoint> Stopped;

        #region Listening
        /// <summary>
        /// Keyed by port. A key present here is what IsListeningOnPort reports, even while its
        /// listener is briefly stopped between messages.
        /// </summary>
        SortedList<int, Due_UdpListener> _listeners = new SortedList<int, Due_UdpListener>();

        public void StartListeningOnPort(int port)
        {
            if (IsListeningOnPort(port)) { return; }

            // The key is reserved before the listener exists and filled in right after, so the
            // port already counts as listened on while Start runs.
            _listeners.Add(port, null);

            Due_UdpListener l = new Due_UdpListener(port);
            _listeners[port] = l;

            l.MessageReceived += new Due_UdpMessageEvent(l_MessageReceived);
            l.Started += new Due_ValueEvent<IPEndPoint>(l_Started);
            l.Stopped += new Due_ValueEvent<IPEndPoint>(l_Stopped);

            try
            {
                // If Start throws, the catch removes the port and rethrows, so a failed bind
                // leaves no entry behind.
                l.Start();
            }
            catch
            {
                // the port could not be bound (e.g. another process holds it): it is not listened on
                _listeners.Remove(port);
                throw;
            }
        }

        public bool IsListeningOnPort(int port)
        {
            return _listeners.ContainsKey(port);
        }

        public void StopListeningOnPort(int port)
        {
            if (!IsListeningOnPort(port)) { return; }

            Due_UdpListener l = _listeners[port];

            // The entry is removed first so that l_Stopped finds the port unregistered and does
            // not restart the listener.
            _listeners.Remove(port);

            // Handlers are detached before Stop, so stopping a port on request does not raise this
            // manager's Stopped event.
            l.MessageReceived -= new Due_UdpMessageEvent(l_MessageReceived);
            l.Started -= new Due_ValueEvent<IPEndPoint>(l_Started);
            l.Stopped -= new Due_ValueEvent<IPEndPoint>(l_Stopped);

            // the listener stops by itself after each message (and is started again): it may be between the two
            if (l.IsWorking) l.Stop();
        }

        void l_Stopped(object sender, Due_ValueEventArgs<IPEndPoint> args)
        {
            if (Stopped != null)
            {
                Stopped(this, args);
            }

            // Example: a datagram on port 6342 makes the listener raise MessageReceived, stop
            // itself and raise Stopped. This handler passes Stopped on and then starts the
            // listener again with a new UdpClient on 6342.
            int port = args.Value.Port;

            if (IsListeningOnPort(port))
            {
                Due_UdpListener l = _listeners[port];

                if (!l.IsWorking)
                {
                    // If this Start throws, the exception travels back through the listener's Stop
                    // into its receive callback, which logs it. The port then stays registered
                    // with a stopped listener.
                    l.Start();
                }
            }
        }

        void l_Started(object sender, Due_ValueEventArgs<IPEndPoint> args)
        {
            if (Started != null)
            {
                Started(this, args);
            }
        }

        void l_MessageReceived(object sender, Due_UdpMessageEventArgs args)
        {
            if (MessageReceived != null)
            {
                MessageReceived(this, args);
            }
        }
        #endregion

        #region functions to send messages

        public bool SendMessage(string destination, int port, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback, TimeSpan maxRetriesTime)
        {
            // With a nonzero maxRetriesTime, failures are retried until the deadline and reported
            // as false.
            return Due_NetUtils.SendMessage(destination, port, message, dontFragment, enableBroadCast, multicastLoopback, maxRetriesTime);
        }

        public bool SendMessage(IPAddress destination, int port, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback, TimeSpan maxRetriesTime)
        {
            return Due_NetUtils.SendMessage(destination, port, message, dontFragment, enableBroadCast, multicastLoopback, maxRetriesTime);
        }

        public bool SendMessage(IPEndPoint destination, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback, TimeSpan maxRetriesTime)
        {
            return Due_NetUtils.SendMessage(destination, message, dontFragment, enableBroadCast, multicastLoopback, maxRetriesTime);
        }

        public bool SendMessage(IPEndPoint destination, byte[] message, bool dontFragment, bool enableBroadCast, bool multicastLoopback, TimeSpan maxRetriesTime)
        {
            return Due_NetUtils.SendMessage(destination, message, dontFragment, enableBroadCast, multicastLoopback, maxRetriesTime);
        }

        #endregion

        #region functions to send messages without retries

        public bool SendMessage(string destination, int port, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback)
        {
            // TimeSpan.Zero makes Due_NetUtils try once and rethrow any failure, so these
            // overloads either return true or throw.
            return Due_NetUtils.SendMessage(destination, port, message, dontFragment, enableBroadCast, multicastLoopback, TimeSpan.Zero);
        }

        public bool SendMessage(IPAddress destination, int port, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback)
        {
            return Due_NetUtils.SendMessage(destination, port, message, dontFragment, enableBroadCast, multicastLoopback, TimeSpan.Zero);
        }

        public bool SendMessage(IPEndPoint destination, string message, bool dontFragment, bool enableBroadCast, bool multicastLoopback)
        {
            return Due_NetUtils.SendMessage(destination, message, dontFragment, enableBroadCast, multicastLoopback, TimeSpan.Zero);
        }

        public bool SendMessage(IPEndPoint destination, byte[] message, bool dontFragment, bool enableBroadCast, bool multicastLoopback)
        {
            return Due_NetUtils.SendMessage(destination, message, dontFragment, enableBroadCast, multicastLoopback, TimeSpan.Zero);
        }

        #endregion
    }
}
