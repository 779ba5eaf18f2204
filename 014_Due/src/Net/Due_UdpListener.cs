/*
 * Listens on one UDP port for a single datagram at a time. Start binds a UdpClient to every local
 * address on the port, raises Started and posts one asynchronous receive. The callback decodes the
 * datagram as ASCII, raises MessageReceived and then calls Stop, which closes the client and
 * raises Stopped. To receive again, Start must be called once more, which Due_UdpMessagesManager
 * does from its Stopped handler.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using Due.Events;
using Due.Sys;
using Due.Utils;
using log4net;

namespace Due.Net
{
    public class Due_UdpListener : Due_IStartable, Due_IStoppable, Due_IIsWorking
    {
        static ILog _log = LogManager.GetLogger(typeof(Due_UdpListener));

        public event Due_UdpMessageEvent MessageReceived;
        public event Due_ValueEvent<IPEndPoint> Started;
        public event Due_ValueEvent<IPEndPoint> Stopped;

        bool _isWorking;
        IPEndPoint _endPoint;
        UdpClient _listener;

        public Due_UdpListener(int port)
        {
            // IPEndPoint throws ArgumentOutOfRangeException for a port outside 0-65535, so an
            // invalid port fails at construction rather than at Start.
            _endPoint = new IPEndPoint(IPAddress.Any, port);
        }

        public int Port
        {
            get { return _endPoint == null ? 0 : _endPoint.Port; }
        }

        public void Start()
        {
            if (_isWorking)
            {
                throw new InvalidOperationException("Listener is already started");
            }

            // A new UdpClient is bound on every Start because Stop closes the previous one.
            // Binding throws SocketException if the port is already in use, which leaves
            // _isWorking false.
            _listener = new UdpClient(_endPoint);

            _isWorking = true;

            if (Started != null)
            {
                Started(this, new Due_ValueEventArgs<IPEndPoint>(_endPoint));
            }

            // Only one receive is posted per Start, and ReceiveCallback does not post another.
            _listener.BeginReceive(new AsyncCallback(ReceiveCallback), null);
        }

        private void ReceiveCallback(IAsyncResult ar)
        {
            try
            {
                // Closing the client in Stop also completes the pending receive. The flag is
                // already false by then, so the callback skips EndReceive on the closed client.
                if (IsWorking)
                {
                    IPEndPoint remoteEndPoint = new IPEndPoint(_endPoint.Address, _endPoint.Port);
                    
                    // EndReceive replaces remoteEndPoint with the sender's address and port.
                    byte[] bytes = _listener.EndReceive(ar, ref remoteEndPoint);
                    string message = Encoding.ASCII.GetString(bytes);

                    if (MessageReceived != null)
                    {
                        MessageReceived(
                            this, 
                            new Due_UdpMessageEventArgs(message, _endPoint, remoteEndPoint));
                    }
                        
                    //molti tentano un doppio o triplo invio dei messaggi per ovviare ad eventuali perdit
                    //impostiamo che dopo il primo messaggio buono, il listener va fermato
                    this.Stop();
                }
            }
            catch (Exception ex)
            {
                // An exception from EndReceive or from a MessageReceived handler lands here, and
                // the listener is stopped so the port is released. A failing Stop is only logged,
                // because this runs inside the receive callback, which has no caller to rethrow
                // to.
                _log.Error("ReceiveCallback", ex);

                if (IsWorking)
                {
                    try
                    {
                        this.Stop();
                    }
                    catch (Exception stopEx)
                    {
                        _log.Error("ReceiveCallback", stopEx);
                    }
                }
            }
        }

        public void Stop()
        {
            if (!_isWorking)
            {
                throw new InvalidOperationException("Listener is not working");
            }

            _isWorking = false;

            _listener.Close();

            if (Stopped != null)
            {
                Stopped(this, new Due_ValueEventArgs<IPEndPoint>(_endPoint));
            }
        }

        public bool IsWorking
        {
            get { return _isWorking; }
        }
    }
}
