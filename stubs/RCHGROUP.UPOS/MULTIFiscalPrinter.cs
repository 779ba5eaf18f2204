// Stands in for the RCH UPOS driver class Microsoft.PointOfService.RCHGROUP.UPOS.MULTIFiscalPrinter: it sends
// each DirectIO command line to an RCH cash register over LAN (TCP) or a serial line, framed as
//   STX ADDS(2) LUNGH(3) PROT-ID(1) DATI PACK-ID(1) CHK(2) ETX
// and hands back the register's reply frame as text. Frames the register sends on its own become events:
// PROT-ID 'D' a DirectIOEvent with the data (report rows), 'S' a StatusUpdateEvent with the status number.
// A serial port named COMn is the device that the environment variable RCH_COMn names (e.g. a pseudo-terminal,
// which is read and written directly as it has no modem signals).
namespace Microsoft.PointOfService.RCHGROUP.UPOS
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.IO.Ports;
    using System.Net.Sockets;
    using System.Text;
    using System.Threading;
    using Microsoft.PointOfService;

    public delegate void TimeOutEventHandler(string Messaggio);

    public delegate void LANSocketEventHandler(string Messaggio);

    public class MULTIFiscalPrinter
    {
        public enum CurrentECRModels
        {
            ECR_MODEL_DUCK,
            ECR_MODEL_FLASH,
            ECR_MODEL_FLEA,
            ECR_MODEL_FLEXY,
            ECR_MODEL_FLEXYT,
            ECR_MODEL_FLY2T,
            ECR_MODEL_FLY2TOUCH,
            ECR_MODEL_FLYAT,
            ECR_MODEL_FLYXT,
            ECR_MODEL_GLOBE,
            ECR_MODEL_IGLOBE,
            ECR_MODEL_ISWING,
            ECR_MODEL_KBOX,
            ECR_MODEL_KONTIKY,
            ECR_MODEL_ONDA,
            ECR_MODEL_OVER,
            ECR_MODEL_OVERTOUCH,
            ECR_MODEL_PRINTF,
            ECR_MODEL_SPOT,
            ECR_MODEL_SWING,
            ECR_MODEL_TBOX,
            ECR_MODEL_TILL,
            ECR_MODEL_TOUCHME,
            ECR_MODEL_ZERO5,
            ECR_MODEL_ZERO55,
            ECR_MODEL_ZERO5T,
            ECR_MODEL_ZERO55T,
            ECR_MODEL_ZERO8,
            ECR_MODEL_ZERO8T,
        }

        private const char STX = '\x02';
        private const char ETX = '\x03';
        private const string Address = "01";

        private readonly object sync = new object();
        private readonly Queue<string> replies = new Queue<string>();
        private volatile Stream stream;
        private TcpClient client;
        private SerialPort serial;
        private Thread reader;
        private int packId;

        public event DirectIOEventHandler DirectIOEvent;
        public event StatusUpdateEventHandler StatusUpdateEvent;
        public event DeviceErrorEventHandler ErrorEvent;
        public event TimeOutEventHandler TimeOutEvent;
        public event LANSocketEventHandler LANSocketEvent;

        /// <summary>Milliseconds to wait for the reply to a command.</summary>
        public int Cmd_Timeout { get; set; }

        /// <summary>Milliseconds to wait for the reply to a report or closure (=C commands).</summary>
        public int Cmd_LongTimeout { get; set; }

        public bool FormMode { get; set; }
        public bool IsServer { get; set; }
        public bool IsLAN { get; set; }
        public bool USBComMode { get; set; }
        public string ECRPortCOM { get; set; }
        public int ECRBaudRateCOM { get; set; }
        public CurrentECRModels ECRModels { get; set; }
        public bool OldProtocol { get; set; }
        public bool WriteLOG { get; set; }

        public MULTIFiscalPrinter()
        {
            Cmd_Timeout = 5000;
            Cmd_LongTimeout = 60000;
            ECRBaudRateCOM = 9600;
        }

        /// <summary>Opens the serial line ECRPortCOM at ECRBaudRateCOM.</summary>
        public void Open()
        {
            string device = Environment.GetEnvironmentVariable("RCH_" + ECRPortCOM.ToUpperInvariant()) ?? ECRPortCOM;
            serial = new SerialPort(device, ECRBaudRateCOM, Parity.None, 8, StopBits.One);
            try
            {
                serial.Open();
                Start(serial.BaseStream);
            }
            catch (IOException)
            {
                // A line without modem signals (a pseudo-terminal): read and write the device itself.
                serial = null;
                int fd = Mono.Unix.Native.Syscall.open(device, Mono.Unix.Native.OpenFlags.O_RDWR | Mono.Unix.Native.OpenFlags.O_NOCTTY);
                Mono.Unix.UnixMarshal.ThrowExceptionForLastErrorIf(fd);
                Start(new Mono.Unix.UnixStream(fd, true));
            }
        }

        /// <summary>Connects to the register at ip:port; LANSocketEvent tells when the link is up.</summary>
        public void OpenIP(string ip, string port)
        {
            client = new TcpClient();
            client.Connect(ip, int.Parse(port));
            Start(client.GetStream());
            LANSocketEvent?.Invoke("Connesso a " + ip + ":" + port);
        }

        public void Close()
        {
            Stream s = stream;
            stream = null;
            if (s != null)
            {
                // A device line is shut only once its reader has left the read (it looks at 'stream' between
                // waits): a read pending on a shut descriptor is restarted after a signal (e.g. the
                // garbage collector's) under the same number, by then another file's or socket's.
                if (s is Mono.Unix.UnixStream && reader != Thread.CurrentThread)
                {
                    reader.Join();
                }
                s.Dispose();
            }
            if (client != null)
            {
                client.Close();
                client = null;
            }
            if (serial != null)
            {
                serial.Close();
                serial = null;
            }
        }

        /// <summary>
        /// Sends obj (a command line) to the register and returns its reply frame in Object, or an empty
        /// string when no reply came (link down or timeout).
        /// </summary>
        public DirectIOData DirectIO(int command, int data, object obj)
        {
            string line = obj.ToString();
            Stream s = stream;
            if (s == null)
            {
                return Failed("Connessione non aperta", ErrorCode.Offline);
            }
            lock (sync)
            {
                replies.Clear();
            }
            char id = (char)('0' + (packId++ % 10));
            byte[] frame = Encoding.ASCII.GetBytes(Frame("N", line, id));
            try
            {
                s.Write(frame, 0, frame.Length);
                s.Flush();
            }
            catch (Exception ex)
            {
                return Failed(ex.Message, ErrorCode.Offline);
            }

            int timeout = line.StartsWith("=C") ? Cmd_LongTimeout : Cmd_Timeout;
            DateTime end = DateTime.Now.AddMilliseconds(timeout);
            lock (sync)
            {
                while (true)
                {
                    while (replies.Count > 0)
                    {
                        string reply = replies.Dequeue();
                        if (reply[reply.Length - 4] == id)
                        {
                            return new DirectIOData(data, reply);
                        }
                    }
                    TimeSpan left = end - DateTime.Now;
                    if (stream == null || left <= TimeSpan.Zero)
                    {
                        break;
                    }
                    Monitor.Wait(sync, left);
                }
            }
            return Failed(stream == null ? "Connessione chiusa dal registratore" : "Nessuna risposta a " + line, stream == null ? ErrorCode.Offline : ErrorCode.Timeout);
        }

        private DirectIOData Failed(string message, ErrorCode code)
        {
            TimeOutEvent?.Invoke(message);
            ErrorEvent?.Invoke(this, new DeviceErrorEventArgs(code, 0));
            return new DirectIOData(0, "");
        }

        private void Start(Stream s)
        {
            stream = s;
            reader = new Thread(() => Read(s));
            reader.IsBackground = true;
            reader.Start();
        }

        /// <summary>Reads frames until the link closes: replies are queued, the rest raise events.</summary>
        private void Read(Stream s)
        {
            StringBuilder current = null;
            try
            {
                int b;
                while ((b = ReadByte(s)) >= 0)
                {
                    char c = (char)b;
                    if (c == STX)
                    {
                        current = new StringBuilder();
                    }
                    if (current == null)
                    {
                        continue;
                    }
                    current.Append(c);
                    if (c == ETX)
                    {
                        string frame = current.ToString();
                        current = null;
                        if (Valid(frame))
                        {
                            Received(frame);
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            lock (sync)
            {
                if (stream == s)
                {
                    stream = null;
                }
                Monitor.PulseAll(sync);
            }
        }

        /// <summary>The next byte of the link, or -1 once it is closed; a device line is waited on in steps.</summary>
        private int ReadByte(Stream s)
        {
            Mono.Unix.UnixStream device = s as Mono.Unix.UnixStream;
            if (device == null)
            {
                return s.ReadByte();
            }
            Mono.Unix.Native.Pollfd[] wait = { new Mono.Unix.Native.Pollfd { fd = device.Handle, events = Mono.Unix.Native.PollEvents.POLLIN } };
            while (stream == s)
            {
                if (Mono.Unix.Native.Syscall.poll(wait, 100) > 0)
                {
                    return s.ReadByte();
                }
            }
            return -1;
        }

        private void Received(string frame)
        {
            char protId = frame[6];
            string dati = frame.Substring(7, int.Parse(frame.Substring(3, 3)));
            if (protId == 'D')
            {
                DirectIOEvent?.Invoke(this, new DirectIOEventArgs(0, 0, dati));
            }
            else if (protId == 'S')
            {
                StatusUpdateEvent?.Invoke(this, new StatusUpdateEventArgs(int.Parse(dati)));
            }
            else
            {
                lock (sync)
                {
                    replies.Enqueue(frame);
                    Monitor.PulseAll(sync);
                }
            }
        }

        private static string Frame(string protId, string dati, char id)
        {
            string body = Address + dati.Length.ToString("000") + protId + dati + id;
            return STX + body + Checksum(body) + ETX;
        }

        private static bool Valid(string frame)
        {
            int length;
            if (frame.Length < 11 || !int.TryParse(frame.Substring(3, 3), out length) || frame.Length != 11 + length)
            {
                return false;
            }
            return Checksum(frame.Substring(1, frame.Length - 4)) == frame.Substring(frame.Length - 3, 2);
        }

        private static string Checksum(string body)
        {
            int sum = 0;
            foreach (char c in body)
            {
                sum += c;
            }
            return (sum % 256).ToString("X2");
        }
    }
}
