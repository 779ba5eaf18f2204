// Stands in for an RCH fiscal cash register on the LAN or on a serial line. It speaks the frame
//   STX ADDS(2) LUNGH(3) PROT-ID(1) DATI PACK-ID(1) CHK(2) ETX
// and keeps what it is sent: receipts, the PLU table, daily closures (Z) and the two display rows. Replies
// echo the PACK-ID with PROT-ID 'O' (done) or 'E' followed by the error kind (G wrong state, P paper out,
// S unknown command). The status reply (<</?s) carries 4 flag characters (paper end first), the
// transaction state (00 none, 01 receipt open) and the key position (L R X Z P S). Report rows and status
// changes go out on their own as PROT-ID 'D' and 'S' frames.
namespace RchRegisterSimulator
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.Net;
    using System.Net.Sockets;
    using System.Text;
    using System.Text.RegularExpressions;
    using System.Threading;

    public class Receipt
    {
        public readonly List<string> Lines = new List<string>();
        public decimal Total;
    }

    public class Plu
    {
        public string Barcode;
        public string Description;
        public decimal Price;
    }

    public class Closure
    {
        public int Number;
        public int Receipts;
        public decimal Total;
    }

    public class RchRegister
    {
        private const char STX = '\x02';
        private const char ETX = '\x03';

        private readonly object sync = new object();
        private TcpListener listener;
        private Stream link;
        private readonly List<Stream> links = new List<Stream>();
        private volatile bool stopped;
        private bool paperOut;
        private int slave = -1;
        private Stream master;
        private Thread serial;

        public readonly List<Receipt> Receipts = new List<Receipt>();
        public readonly SortedDictionary<string, Plu> PluTable = new SortedDictionary<string, Plu>();
        public readonly List<Closure> Closures = new List<Closure>();
        public readonly string[] Display = { "", "" };
        public readonly List<string> Journal = new List<string>();

        public char KeyPosition = 'R';
        public Receipt OpenReceipt;

        /// <summary>Paper end: print commands fail and the change is sent as status 25 (end) or 27 (back).</summary>
        public bool PaperOut
        {
            get { return paperOut; }
            set
            {
                paperOut = value;
                Send("S", value ? "25" : "27", '0');
            }
        }

        /// <summary>Listens on 127.0.0.1 (port 0: any free port) and returns the port.</summary>
        public int StartLan(int port)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Thread accept = new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        TcpClient client = listener.AcceptTcpClient();
                        NetworkStream accepted = client.GetStream();
                        lock (links)
                        {
                            if (stopped)
                            {
                                client.Close();
                                continue;
                            }
                            links.Add(accepted);
                        }
                        Thread serve = new Thread(() =>
                        {
                            Serve(accepted);
                            client.Close();
                        });
                        serve.IsBackground = true;
                        serve.Start();
                    }
                }
                catch (Exception)
                {
                }
            });
            accept.IsBackground = true;
            accept.Start();
            return ((IPEndPoint)listener.LocalEndpoint).Port;
        }

        /// <summary>Opens a pseudo-terminal, serves on its master side and returns the device to open.</summary>
        public string StartSerial()
        {
            string device;
            master = PseudoTerminal.Open(out device, out slave);
            Stream line = master;
            serial = new Thread(() => Serve(line));
            serial.IsBackground = true;
            serial.Start();
            return device;
        }

        /// <summary>Switches the register off: the link drops and nothing answers any more.</summary>
        public void Stop()
        {
            if (listener != null)
            {
                listener.Stop();
            }
            link = null;
            lock (links)
            {
                stopped = true;
                foreach (Stream s in links)
                {
                    s.Dispose();
                }
                links.Clear();
            }
            if (serial != null)
            {
                // The line is shut once Serve has left its read (it looks at 'stopped' between waits): a read
                // pending on a shut descriptor is restarted after a signal (e.g. the garbage collector's) under
                // the same number, by then another file's or socket's.
                serial.Join();
                serial = null;
                master.Dispose();
                master = null;
            }
            if (slave >= 0)
            {
                Mono.Unix.Native.Syscall.close(slave);
                slave = -1;
            }
        }

        private void Serve(Stream stream)
        {
            link = stream;
            StringBuilder current = null;
            try
            {
                int b;
                while ((b = ReadByte(stream)) >= 0)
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
                        int length;
                        if (frame.Length >= 11 && int.TryParse(frame.Substring(3, 3), out length) && frame.Length == 11 + length
                            && Checksum(frame.Substring(1, frame.Length - 4)) == frame.Substring(frame.Length - 3, 2))
                        {
                            char id = frame[frame.Length - 4];
                            string reply;
                            lock (sync)
                            {
                                reply = Execute(frame.Substring(7, length), id, stream);
                            }
                            Send(stream, reply.Substring(0, 1), reply.Substring(1), id);
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            if (link == stream)
            {
                link = null;
            }
        }

        /// <summary>The next byte of the link, or -1 once it is closed; the serial line is waited on in steps.</summary>
        private int ReadByte(Stream stream)
        {
            Mono.Unix.UnixStream line = stream as Mono.Unix.UnixStream;
            if (line == null)
            {
                return stream.ReadByte();
            }
            Mono.Unix.Native.Pollfd[] wait = { new Mono.Unix.Native.Pollfd { fd = line.Handle, events = Mono.Unix.Native.PollEvents.POLLIN } };
            while (!stopped)
            {
                if (Mono.Unix.Native.Syscall.poll(wait, 100) > 0)
                {
                    return stream.ReadByte();
                }
            }
            return -1;
        }

        private void Send(string protId, string dati, char id)
        {
            Send(link, protId, dati, id);
        }

        private void Send(Stream s, string protId, string dati, char id)
        {
            if (s == null)
            {
                return;
            }
            string body = "01" + dati.Length.ToString("000") + protId + dati + id;
            byte[] bytes = Encoding.ASCII.GetBytes(STX + body + Checksum(body) + ETX);
            try
            {
                lock (s)
                {
                    s.Write(bytes, 0, bytes.Length);
                    s.Flush();
                }
            }
            catch (Exception)
            {
            }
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

        /// <summary>Carries out one command line and returns PROT-ID and data of the reply.</summary>
        private string Execute(string command, char id, Stream stream)
        {
            Journal.Add(command);
            if (command == "<</?s")
            {
                return "O" + (paperOut ? "1" : "0") + "000" + (OpenReceipt != null ? "01" : "00") + KeyPosition;
            }
            if (command == "<</?m")
            {
                return "O" + Closures.Count.ToString("0000");
            }
            if (command == "=K")
            {
                return "O";
            }
            if (command == "=k")
            {
                OpenReceipt = null;
                return "O";
            }
            Match display = Regex.Match(command, @"^=D([12])/\((.*)\)$");
            if (display.Success)
            {
                Display[int.Parse(display.Groups[1].Value) - 1] = display.Groups[2].Value;
                return "O";
            }
            Match key = Regex.Match(command, @"^=C([1-4])$");
            if (key.Success)
            {
                if (OpenReceipt != null)
                {
                    return "EG";
                }
                KeyPosition = "RXZP"[int.Parse(key.Groups[1].Value) - 1];
                return "O";
            }
            if (command == "=C10")
            {
                return DailyClosure();
            }
            if (command == "=C502")
            {
                return ReadPlu(id, stream);
            }
            if (command.StartsWith("=R") || command.StartsWith("=T"))
            {
                return ReceiptLine(command);
            }
            Match plu = Regex.Match(command, @"^>>/\?P/\((\d\d)(.*)\)$");
            if (plu.Success)
            {
                return PluCommand(plu.Groups[1].Value, plu.Groups[2].Value);
            }
            return "ES";
        }

        private string DailyClosure()
        {
            if (KeyPosition != 'Z' || OpenReceipt != null)
            {
                return "EG";
            }
            if (paperOut)
            {
                return "EP";
            }
            Closure closure = new Closure();
            closure.Number = Closures.Count + 1;
            int from = 0;
            foreach (Closure done in Closures)
            {
                from += done.Receipts;
            }
            for (int i = from; i < Receipts.Count; i++)
            {
                closure.Receipts++;
                closure.Total += Receipts[i].Total;
            }
            Closures.Add(closure);
            return "O";
        }

        /// <summary>
        /// Sale (=R[dept][*qty]/$cents[/(description)]) opens or extends the receipt; =T[n] closes it.
        /// </summary>
        private string ReceiptLine(string command)
        {
            if (KeyPosition != 'R')
            {
                return "EG";
            }
            if (paperOut)
            {
                return "EP";
            }
            if (command.StartsWith("=T"))
            {
                if (OpenReceipt == null)
                {
                    return "EG";
                }
                OpenReceipt.Lines.Add(command);
                Receipts.Add(OpenReceipt);
                OpenReceipt = null;
                return "O";
            }
            Match sale = Regex.Match(command, @"^=R\d*(?:\*(\d+))?/\$(\d+)");
            if (!sale.Success)
            {
                return "ES";
            }
            if (OpenReceipt == null)
            {
                OpenReceipt = new Receipt();
            }
            int quantity = sale.Groups[1].Success ? int.Parse(sale.Groups[1].Value) : 1;
            OpenReceipt.Lines.Add(command);
            OpenReceipt.Total += quantity * decimal.Parse(sale.Groups[2].Value) / 100;
            return "O";
        }

        /// <summary>
        /// 11: store a PLU (barcode 13, description 20, price in cents 8, flags); 13: clear the table.
        /// Only with the key in programming (P).
        /// </summary>
        private string PluCommand(string function, string data)
        {
            if (KeyPosition != 'P')
            {
                return "EG";
            }
            if (function == "13")
            {
                PluTable.Clear();
                return "O";
            }
            if (function != "11" || data.Length < 41)
            {
                return "ES";
            }
            Plu plu = new Plu();
            plu.Barcode = data.Substring(0, 13);
            plu.Description = data.Substring(13, 20).TrimEnd();
            plu.Price = decimal.Parse(data.Substring(33, 8), CultureInfo.InvariantCulture) / 100;
            PluTable[plu.Barcode] = plu;
            return "O";
        }

        /// <summary>
        /// PLU report, with the key in X: one 'D' row per PLU, "02" barcode(13) price in cents(10)
        /// sold amount(7) sign(1) description.
        /// </summary>
        private string ReadPlu(char id, Stream stream)
        {
            if (KeyPosition != 'X')
            {
                return "EG";
            }
            foreach (Plu plu in PluTable.Values)
            {
                long cents = (long)(plu.Price * 100);
                Send(stream, "D", "02" + plu.Barcode + cents.ToString("0000000000") + "0000000" + " " + plu.Description, id);
            }
            return "O";
        }
    }
}
