/*
 * Serial wrapper of the waiter-lock key reader's virtual COM port. OpenComPort opens the port;
 * RequestData asks the reader for data in a transmit mode and hands each reply line to
 * PortReadEvent: in Standard mode the reader sends its codes by itself and the lines received so
 * far are handed on; in polling mode the reader is sent ENQ followed by '1' (the key code) or '9'
 * (the additional number) and its reply line is handed on. When the port goes away the wrapper
 * closes it and raises PortDisconnectedEvent, then tries every second to open it again, raising
 * PortReconnectingEvent while it is not back and PortReconnectedEvent once it is. Those two are
 * raised on the thread that opened the port, through its synchronization context.
 */
using System;
using System.IO;
using System.IO.Ports;
using System.Threading;

namespace AddimatVirtualComPort
{
    public class VirtualComPort
    {
        public enum TransmitMode { Standard, Polling_ENQ1, Polling_ENQ9, Polling_Alternate }

        public delegate void PortReadDelegate(TransmitMode mode, string text);
        public delegate void PortStateDelegate(string port);

        public event PortReadDelegate PortReadEvent;
        public event PortStateDelegate PortDisconnectedEvent;
        public event PortStateDelegate PortReconnectingEvent;
        public event PortStateDelegate PortReconnectedEvent;

        private const byte ENQ = 0x05;
        private const int ReconnectInterval = 1000;

        private readonly object sync = new object();
        private SynchronizationContext context;
        private SerialPort port;
        private string portName;
        private string received = "";
        private Timer reconnectTimer;

        public VirtualComPort()
        {
            context = SynchronizationContext.Current;
        }

        public bool OpenComPort(string name, ref string errorString)
        {
            if (SynchronizationContext.Current != null)
                context = SynchronizationContext.Current;
            lock (sync)
            {
                try
                {
                    SerialPort serial = new SerialPort(name, 9600, Parity.None, 8, StopBits.One);
                    serial.ReadTimeout = 200;
                    serial.WriteTimeout = 200;
                    serial.Open();
                    port = serial;
                    portName = name;
                    received = "";
                    return true;
                }
                catch (Exception ex)
                {
                    errorString = ex.Message;
                    return false;
                }
            }
        }

        public void CloseComPort()
        {
            lock (sync)
            {
                StopReconnecting();
                if (port != null)
                {
                    try { port.Close(); }
                    catch (Exception) { }
                    port = null;
                }
                portName = null;
            }
        }

        public void RequestData(TransmitMode mode)
        {
            lock (sync)
            {
                if (port == null)
                    return;
                if (!PortPresent(portName))
                {
                    Disconnected();
                    return;
                }
                try
                {
                    switch (mode)
                    {
                        case TransmitMode.Standard:
                            received += port.ReadExisting();
                            int end;
                            while ((end = received.IndexOf('\n')) >= 0)
                            {
                                string line = received.Substring(0, end + 1);
                                received = received.Substring(end + 1);
                                if (PortReadEvent != null)
                                    PortReadEvent(mode, line);
                            }
                            break;

                        case TransmitMode.Polling_ENQ1:
                        case TransmitMode.Polling_ENQ9:
                            // what the reader sent by itself is dropped: the reply to this request is wanted
                            port.DiscardInBuffer();
                            received = "";
                            port.Write(new byte[] { ENQ, (byte)(mode == TransmitMode.Polling_ENQ1 ? '1' : '9') }, 0, 2);
                            string reply = port.ReadLine();
                            if (PortReadEvent != null)
                                PortReadEvent(mode, reply);
                            break;
                    }
                }
                catch (IOException)
                {
                    Disconnected();
                }
            }
        }

        // A USB serial port is listed by the system while its device is plugged in; a port named by a path is there while the path is.
        private static bool PortPresent(string name)
        {
            return Array.IndexOf(SerialPort.GetPortNames(), name) >= 0 || File.Exists(name);
        }

        private void Disconnected()
        {
            string name = portName;
            try { port.Close(); }
            catch (Exception) { }
            port = null;

            if (PortDisconnectedEvent != null)
                PortDisconnectedEvent(name);
            StopReconnecting();
            reconnectTimer = new Timer(Reconnect, name, ReconnectInterval, ReconnectInterval);
        }

        private void Reconnect(object state)
        {
            string name = (string)state;
            lock (sync)
            {
                if (reconnectTimer == null || port != null)
                    return;
                string errorString = "";
                if (PortPresent(name) && OpenComPort(name, ref errorString))
                {
                    StopReconnecting();
                    Raise(PortReconnectedEvent, name);
                }
                else
                {
                    Raise(PortReconnectingEvent, name);
                }
            }
        }

        private void StopReconnecting()
        {
            if (reconnectTimer != null)
            {
                reconnectTimer.Dispose();
                reconnectTimer = null;
            }
        }

        private void Raise(PortStateDelegate handler, string name)
        {
            if (handler == null)
                return;
            if (context != null)
                context.Post(delegate { handler(name); }, null);
            else
                handler(name);
        }
    }
}
