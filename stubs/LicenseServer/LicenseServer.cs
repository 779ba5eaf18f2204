// Stand-in for the vendor's licence server (validatetabacchi.asp, asked by 057_TabacchiPermission).
// It listens on 127.0.0.1 and refuses every activation key it is asked about: no key is ever valid here.
using System;
using System.Net;
using System.Text;
using System.Threading;

namespace LicenseServer
{
    public class LicenseServer : IDisposable
    {
        public const string Refusal = "NOT PERMITTED";

        private readonly HttpListener _listener = new HttpListener();

        // prefix e.g. "http://127.0.0.1:8057/"
        public LicenseServer(string prefix)
        {
            _listener.Prefixes.Add(prefix);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                Console.WriteLine("{0} {1} -> {2}", context.Request.HttpMethod, context.Request.RawUrl, Refusal);
                byte[] body = Encoding.ASCII.GetBytes(Refusal);
                context.Response.ContentType = "text/plain";
                context.Response.ContentLength64 = body.Length;
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            _listener.Close();
        }

        public static void Main(string[] args)
        {
            string port = args.Length > 0 ? args[0] : "8057";
            using (new LicenseServer("http://127.0.0.1:" + port + "/"))
            {
                Console.WriteLine("Licence server stand-in on http://127.0.0.1:{0}/ (refuses every key). Ctrl+C ends it.", port);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
