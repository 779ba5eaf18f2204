// Stand-in for the vendor's licence server that 048_ClassLibrary2's License2bit asks over TCP (port 11000):
// each connection carries one request "<COMMAND>_<arguments><EOF>" and gets one answer. This server holds no
// licence for anything: it refuses every request with "ERROR".
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace LicenseSocketServer
{
    public class LicenseSocketServer : IDisposable
    {
        public const string Refusal = "ERROR";

        private readonly TcpListener _listener;
        private readonly List<string> _requests = new List<string>();

        public LicenseSocketServer(int port)
        {
            _listener = new TcpListener(IPAddress.Loopback, port);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        // the requests received so far, without their "<EOF>"
        public string[] Requests
        {
            get { lock (_requests) return _requests.ToArray(); }
        }

        private void Serve()
        {
            while (true)
            {
                TcpClient client;
                try { client = _listener.AcceptTcpClient(); }
                catch (Exception) { return; }
                using (client)
                {
                    try { Answer(client.GetStream()); }
                    catch (Exception ex) { Console.WriteLine("connection dropped: " + ex.Message); }
                }
            }
        }

        private void Answer(NetworkStream stream)
        {
            var text = new StringBuilder();
            var buffer = new byte[1024];
            while (text.ToString().IndexOf("<EOF>", StringComparison.Ordinal) < 0)
            {
                int read = stream.Read(buffer, 0, buffer.Length);
                if (read == 0) return;
                text.Append(Encoding.ASCII.GetString(buffer, 0, read));
            }
            string request = text.ToString().Substring(0, text.ToString().IndexOf("<EOF>", StringComparison.Ordinal));
            lock (_requests) _requests.Add(request);
            Console.WriteLine("{0} -> {1}", request, Refusal);
            byte[] answer = Encoding.ASCII.GetBytes(Refusal);
            stream.Write(answer, 0, answer.Length);
        }

        public void Dispose()
        {
            _listener.Stop();
        }

        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 11000;
            using (new LicenseSocketServer(port))
            {
                Console.WriteLine("Licence server stand-in on 127.0.0.1:{0} (refuses every request). Ctrl+C ends it.", port);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
