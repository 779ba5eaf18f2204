// Stand-in for the launcher of Mono's development web server xsp4. Debian's mono-xsp4 4.2 does not start under
// Mono 6.8: its Server and XSPWebSource classes name the TLS types that Mono.Security 4.0 no longer has, so xsp4.exe
// stops with a TypeLoadException before it listens. This launcher does what xsp4 does for plain HTTP: it creates the
// ASP.NET application domain of the site with Mono's System.Web (ApplicationHost.CreateApplicationHost) and hands it
// every request that arrives on the address and port, through HttpRuntime.ProcessRequest.
//
//   mono xsp4.exe --address 127.0.0.1 --port 8080 --root /path/to/site [--nonstop]
//   prints "Listening on address: 127.0.0.1" and "Listening on port: 8080" when ready; Enter stops it (not with
//   --nonstop, then it runs until killed).
//
// The host class lives in this assembly, so the launcher copies itself into the site's bin folder, where the
// application domain finds it. Each response is buffered and sent when the request ends.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Web;
using System.Web.Hosting;

namespace Xsp4StandIn
{
    [Serializable]
    public class RequestData
    {
        public string Verb;
        public string Path;
        public string Query;
        public string RawUrl;
        public string Protocol;
        public string RemoteAddress;
        public int RemotePort;
        public string LocalAddress;
        public int LocalPort;
        public List<KeyValuePair<string, string>> Headers = new List<KeyValuePair<string, string>>();
        public byte[] Body;
    }

    [Serializable]
    public class ResponseData
    {
        public int Status = 200;
        public string StatusDescription = "OK";
        public List<KeyValuePair<string, string>> Headers = new List<KeyValuePair<string, string>>();
        public byte[] Body;
    }

    /// <summary>
    /// Lives in the site's application domain and runs one request through ASP.NET.
    /// </summary>
    public class Host : MarshalByRefObject
    {
        public override object InitializeLifetimeService()
        {
            return null;
        }

        public ResponseData Process(RequestData request)
        {
            ResponseData response = new ResponseData();
            Worker worker = new Worker(request, response);
            HttpRuntime.ProcessRequest(worker);
            worker.Done.WaitOne();
            return response;
        }
    }

    internal class Worker : SimpleWorkerRequest
    {
        private readonly RequestData _request;
        private readonly ResponseData _response;
        private readonly MemoryStream _body = new MemoryStream();
        public readonly ManualResetEvent Done = new ManualResetEvent(false);

        public Worker(RequestData request, ResponseData response)
            : base(request.Path.TrimStart('/'), request.Query, TextWriter.Null)
        {
            _request = request;
            _response = response;
        }

        public override string GetHttpVerbName() { return _request.Verb; }
        public override string GetHttpVersion() { return _request.Protocol; }
        public override string GetUriPath() { return _request.Path; }
        public override string GetQueryString() { return _request.Query; }
        public override string GetRawUrl() { return _request.RawUrl; }
        public override string GetRemoteAddress() { return _request.RemoteAddress; }
        public override int GetRemotePort() { return _request.RemotePort; }
        public override string GetLocalAddress() { return _request.LocalAddress; }
        public override int GetLocalPort() { return _request.LocalPort; }
        public override string GetServerName() { return _request.LocalAddress; }

        public override string GetKnownRequestHeader(int index)
        {
            return GetUnknownRequestHeader(GetKnownRequestHeaderName(index));
        }

        public override string GetUnknownRequestHeader(string name)
        {
            foreach (KeyValuePair<string, string> h in _request.Headers)
            {
                if (String.Equals(h.Key, name, StringComparison.OrdinalIgnoreCase))
                {
                    return h.Value;
                }
            }
            return null;
        }

        public override string[][] GetUnknownRequestHeaders()
        {
            List<string[]> unknown = new List<string[]>();
            foreach (KeyValuePair<string, string> h in _request.Headers)
            {
                if (GetKnownRequestHeaderIndex(h.Key) < 0)
                {
                    unknown.Add(new[] { h.Key, h.Value });
                }
            }
            return unknown.ToArray();
        }

        public override byte[] GetPreloadedEntityBody() { return _request.Body; }
        public override int GetPreloadedEntityBodyLength() { return _request.Body == null ? 0 : _request.Body.Length; }
        public override bool IsEntireEntityBodyIsPreloaded() { return true; }
        public override int ReadEntityBody(byte[] buffer, int size) { return 0; }

        public override void SendStatus(int statusCode, string statusDescription)
        {
            _response.Status = statusCode;
            _response.StatusDescription = statusDescription;
        }

        public override void SendKnownResponseHeader(int index, string value)
        {
            _response.Headers.Add(new KeyValuePair<string, string>(GetKnownResponseHeaderName(index), value));
        }

        public override void SendUnknownResponseHeader(string name, string value)
        {
            _response.Headers.Add(new KeyValuePair<string, string>(name, value));
        }

        public override void SendResponseFromMemory(byte[] data, int length)
        {
            _body.Write(data, 0, length);
        }

        public override void SendResponseFromFile(string filename, long offset, long length)
        {
            using (FileStream fs = File.OpenRead(filename))
            {
                fs.Seek(offset, SeekOrigin.Begin);
                byte[] buffer = new byte[length < 0 ? fs.Length - offset : length];
                int read = fs.Read(buffer, 0, buffer.Length);
                _body.Write(buffer, 0, read);
            }
        }

        public override void SendResponseFromFile(IntPtr handle, long offset, long length)
        {
            throw new NotSupportedException();
        }

        public override void FlushResponse(bool finalFlush)
        {
        }

        public override void EndOfRequest()
        {
            _response.Body = _body.ToArray();
            Done.Set();
        }
    }

    public static class Program
    {
        public static int Main(string[] args)
        {
            string address = "0.0.0.0";
            int port = 8080;
            string root = Directory.GetCurrentDirectory();
            bool nonstop = false;
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--address": address = args[++i]; break;
                    case "--port": port = Int32.Parse(args[++i]); break;
                    case "--root": root = args[++i]; break;
                    case "--nonstop": nonstop = true; break;
                    default:
                        Console.Error.WriteLine("usage: xsp4 --address A --port P --root DIR [--nonstop]");
                        return 1;
                }
            }
            root = Path.GetFullPath(root);

            string self = typeof(Host).Assembly.Location;
            string bin = Path.Combine(root, "bin");
            Directory.CreateDirectory(bin);
            File.Copy(self, Path.Combine(bin, Path.GetFileName(self)), true);

            Host host = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), "/", root);

            HttpListener listener = new HttpListener();
            listener.Prefixes.Add("http://" + (address == "0.0.0.0" ? "*" : address) + ":" + port + "/");
            listener.Start();
            Console.WriteLine("Listening on address: " + address);
            Console.WriteLine("Root directory: " + root);
            Console.WriteLine("Listening on port: " + port);

            Thread loop = new Thread(() =>
            {
                while (listener.IsListening)
                {
                    HttpListenerContext ctx;
                    try { ctx = listener.GetContext(); }
                    catch (Exception) { break; }
                    ThreadPool.QueueUserWorkItem(_ => Serve(host, ctx));
                }
            });
            loop.IsBackground = true;
            loop.Start();

            if (nonstop)
            {
                Thread.Sleep(Timeout.Infinite);
            }
            Console.WriteLine("Hit Return to stop the server.");
            Console.ReadLine();
            listener.Stop();
            return 0;
        }

        private static void Serve(Host host, HttpListenerContext ctx)
        {
            try
            {
                HttpListenerRequest req = ctx.Request;
                RequestData data = new RequestData();
                data.Verb = req.HttpMethod;
                data.Path = req.Url.AbsolutePath;
                data.Query = req.Url.Query.TrimStart('?');
                data.RawUrl = req.RawUrl;
                data.Protocol = "HTTP/" + req.ProtocolVersion;
                data.RemoteAddress = req.RemoteEndPoint.Address.ToString();
                data.RemotePort = req.RemoteEndPoint.Port;
                data.LocalAddress = req.LocalEndPoint.Address.ToString();
                data.LocalPort = req.LocalEndPoint.Port;
                foreach (string name in req.Headers.AllKeys)
                {
                    data.Headers.Add(new KeyValuePair<string, string>(name, req.Headers[name]));
                }
                using (MemoryStream ms = new MemoryStream())
                {
                    req.InputStream.CopyTo(ms);
                    data.Body = ms.ToArray();
                }

                ResponseData answer = host.Process(data);

                HttpListenerResponse resp = ctx.Response;
                resp.StatusCode = answer.Status;
                resp.StatusDescription = answer.StatusDescription ?? String.Empty;
                foreach (KeyValuePair<string, string> h in answer.Headers)
                {
                    if (String.Equals(h.Key, "Content-Length", StringComparison.OrdinalIgnoreCase))
                        continue;
                    if (String.Equals(h.Key, "Content-Type", StringComparison.OrdinalIgnoreCase))
                        resp.ContentType = h.Value;
                    else if (String.Equals(h.Key, "Location", StringComparison.OrdinalIgnoreCase))
                        resp.RedirectLocation = h.Value;
                    else
                        resp.AddHeader(h.Key, h.Value);
                }
                byte[] body = answer.Body ?? new byte[0];
                resp.ContentLength64 = body.Length;
                resp.OutputStream.Write(body, 0, body.Length);
                resp.OutputStream.Close();
            }
            catch (Exception e)
            {
                Console.Error.WriteLine(e);
                try
                {
                    ctx.Response.StatusCode = 500;
                    byte[] msg = Encoding.UTF8.GetBytes(e.Message);
                    ctx.Response.OutputStream.Write(msg, 0, msg.Length);
                    ctx.Response.OutputStream.Close();
                }
                catch (Exception)
                {
                }
            }
        }
    }
}
