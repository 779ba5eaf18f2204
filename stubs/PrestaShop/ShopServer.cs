// Stand-in for a PrestaShop web shop's web service: the HTTP side (see Program.cs).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Web;
using System.Xml.Linq;

namespace PrestaShopStandIn
{
    public class ShopServer
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly string key;

        public ShopStore Store { get; private set; }
        public string BaseUrl { get; private set; }
        public int Port { get; private set; }

        /// <summary>A shop on the given port (0: a free one) that accepts the given API key.</summary>
        public ShopServer(int port, string key)
        {
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            Port = port;
            this.key = key;
            Store = new ShopStore();
            BaseUrl = "http://127.0.0.1:" + port + "/api/";
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public void Start()
        {
            listener.Start();
            listener.BeginGetContext(OnContext, null);
        }

        public void Stop()
        {
            listener.Close();
        }

        private void OnContext(IAsyncResult ar)
        {
            HttpListenerContext context;
            try
            {
                context = listener.EndGetContext(ar);
                listener.BeginGetContext(OnContext, null);
            }
            catch (Exception)
            {
                return;
            }
            try
            {
                lock (Store)
                    Handle(context);
            }
            catch (Exception ex)
            {
                try { Answer(context, 500, Error(ex.Message)); } catch { }
            }
        }

        private static XElement Error(string message)
        {
            return new XElement("prestashop", new XElement("errors", new XElement("error", new XElement("code", "0"), new XElement("message", new XCData(message)))));
        }

        private static void Answer(HttpListenerContext context, int status, XElement root)
        {
            var response = context.Response;
            response.StatusCode = status;
            if (status == 401)
                response.AddHeader("WWW-Authenticate", "Basic realm=\"Welcome to PrestaShop Webservice, please enter the authentication key as the login. No password required.\"");
            byte[] body = root == null ? new byte[0] : Encoding.UTF8.GetBytes(new XDocument(new XDeclaration("1.0", "UTF-8", null), root).ToString());
            response.ContentType = "text/xml;charset=utf-8";
            if (context.Request.HttpMethod != "HEAD")
            {
                response.ContentLength64 = body.Length;
                response.OutputStream.Write(body, 0, body.Length);
            }
            response.Close();
        }

        private bool Authorized(HttpListenerRequest request)
        {
            var header = request.Headers["Authorization"];
            if (header == null || !header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase))
                return false;
            string decoded;
            try
            {
                decoded = Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim()));
            }
            catch (FormatException)
            {
                return false;
            }
            var user = decoded.Split(':')[0];
            return user == key;
        }

        private void Handle(HttpListenerContext context)
        {
            var request = context.Request;
            var path = request.Url.AbsolutePath.Trim('/').Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            if (path.Length == 0 && (request.HttpMethod == "GET" || request.HttpMethod == "HEAD"))
            {
                // the shop's public home page
                Answer(context, 200, new XElement("html", new XElement("body", "PrestaShop")));
                return;
            }
            if (path.Length == 0 || path[0] != "api")
            {
                Answer(context, 404, Error("Not found"));
                return;
            }
            if (!Authorized(request))
            {
                Answer(context, 401, Error("No authentication key or wrong key"));
                return;
            }

            var query = HttpUtility.ParseQueryString(request.Url.Query);
            var method = request.HttpMethod;
            if (!string.IsNullOrEmpty(query["ps_method"]))
                method = query["ps_method"];

            if (path.Length == 1)
            {
                Answer(context, 200, new XElement("prestashop", new XElement("api", new XAttribute("shopName", "PrestaShop"),
                    Store.Resources.Select(r => new XElement(r)))));
                return;
            }

            if (path[1] == "images")
            {
                HandleImage(context, method, path.Skip(2).ToArray());
                return;
            }

            var resource = path[1];
            if (!Store.Knows(resource))
            {
                Answer(context, 400, Error("Resource of type \"" + resource + "\" does not exists"));
                return;
            }
            long id = 0;
            if (path.Length > 2 && !long.TryParse(path[2], out id))
            {
                Answer(context, 400, Error("Wrong id"));
                return;
            }

            switch (method)
            {
                case "GET":
                case "HEAD":
                    if (path.Length > 2)
                    {
                        var one = Store.Get(resource, id);
                        if (one == null)
                            Answer(context, 404, Error("Id not found"));
                        else
                            Answer(context, 200, new XElement("prestashop", new XElement(one)));
                    }
                    else
                        Answer(context, 200, new XElement("prestashop", Store.List(resource, query)));
                    break;
                case "POST":
                    {
                        var entity = ReadEntity(request, query, resource);
                        if (entity == null)
                        {
                            Answer(context, 400, Error("Bad XML"));
                            return;
                        }
                        Answer(context, 201, new XElement("prestashop", new XElement(Store.Add(resource, entity))));
                    }
                    break;
                case "PUT":
                    {
                        var entity = ReadEntity(request, query, resource);
                        if (entity == null)
                        {
                            Answer(context, 400, Error("Bad XML"));
                            return;
                        }
                        if (path.Length > 2)
                            ShopStore.SetValue(entity, "id", id.ToString(CultureInfo.InvariantCulture));
                        var updated = Store.Update(resource, entity);
                        if (updated == null)
                            Answer(context, 404, Error("Id not found"));
                        else
                            Answer(context, 200, new XElement("prestashop", new XElement(updated)));
                    }
                    break;
                case "DELETE":
                    if (path.Length < 3 || !Store.Delete(resource, id))
                        Answer(context, 404, Error("Id not found"));
                    else
                        Answer(context, 200, null);
                    break;
                default:
                    Answer(context, 405, Error("Method not allowed"));
                    break;
            }
        }

        /// <summary>The resource's element of the XML sent in the body or in the xml= parameter.</summary>
        private XElement ReadEntity(HttpListenerRequest request, System.Collections.Specialized.NameValueCollection query, string resource)
        {
            string xml = query["xml"];
            if (string.IsNullOrEmpty(xml) && request.HasEntityBody)
            {
                using (var reader = new StreamReader(request.InputStream, Encoding.UTF8))
                    xml = reader.ReadToEnd();
                if (xml.StartsWith("xml=", StringComparison.Ordinal))
                    xml = HttpUtility.UrlDecode(xml.Substring(4));
            }
            if (string.IsNullOrEmpty(xml))
                return null;
            XElement root;
            try
            {
                root = XElement.Parse(xml);
            }
            catch (Exception)
            {
                return null;
            }
            var element = root.Name.LocalName == "prestashop" ? root.Elements().FirstOrDefault() : root;
            return element == null ? null : ShopStore.Clean(element);
        }

        private void HandleImage(HttpListenerContext context, string method, string[] path)
        {
            // images/products/<product>[/<image>], images/categories/<category>
            long owner = 0, imageId = 0;
            if (path.Length < 2 || (path[0] != "products" && path[0] != "categories") || !long.TryParse(path[1], out owner)
                || (path.Length > 2 && !long.TryParse(path[2], out imageId)))
            {
                Answer(context, 400, Error("Wrong image path"));
                return;
            }
            var kind = path[0];
            if (Store.Get(kind, owner) == null)
            {
                Answer(context, 404, Error("Id not found"));
                return;
            }
            switch (method)
            {
                case "GET":
                case "HEAD":
                    if (path.Length > 2)
                    {
                        var bytes = Store.GetImage(kind, owner, imageId);
                        if (bytes == null)
                        {
                            Answer(context, 404, Error("Image not found"));
                            return;
                        }
                        context.Response.ContentType = "image/jpeg";
                        context.Response.ContentLength64 = bytes.Length;
                        context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                        context.Response.Close();
                    }
                    else
                    {
                        var list = new XElement("image", new XAttribute("id", owner),
                            Store.ImageIds(kind, owner).Select(i => new XElement("declination", new XAttribute("id", i),
                                new XAttribute(XNamespace.Get("http://www.w3.org/1999/xlink") + "href", BaseUrl + "images/" + kind + "/" + owner + "/" + i))));
                        Answer(context, 200, new XElement("prestashop", new XAttribute(XNamespace.Xmlns + "xlink", "http://www.w3.org/1999/xlink"), list));
                    }
                    break;
                case "POST":
                case "PUT":
                    {
                        var bytes = ReadUpload(context.Request);
                        if (bytes == null || bytes.Length == 0)
                        {
                            Answer(context, 400, Error("Please set an \"image\" parameter with image data for value"));
                            return;
                        }
                        if (method == "PUT" && Store.GetImage(kind, owner, imageId) == null)
                        {
                            Answer(context, 404, Error("Image not found"));
                            return;
                        }
                        var id = Store.AddImage(kind, owner, method == "PUT" ? imageId : 0, bytes);
                        Answer(context, 200, new XElement("prestashop", new XElement("image",
                            new XElement("id", id), new XElement("id_" + (kind == "products" ? "product" : "category"), owner))));
                    }
                    break;
                case "DELETE":
                    if (Store.DeleteImage(kind, owner, imageId))
                        Answer(context, 200, null);
                    else
                        Answer(context, 404, Error("Image not found"));
                    break;
                default:
                    Answer(context, 405, Error("Method not allowed"));
                    break;
            }
        }

        /// <summary>The file part named "image" of a multipart/form-data body.</summary>
        private static byte[] ReadUpload(HttpListenerRequest request)
        {
            var contentType = request.ContentType ?? string.Empty;
            var marker = "boundary=";
            var at = contentType.IndexOf(marker, StringComparison.OrdinalIgnoreCase);
            if (at < 0)
                return null;
            var boundary = Encoding.ASCII.GetBytes("--" + contentType.Substring(at + marker.Length).Trim('"', ' '));
            byte[] body;
            using (var memory = new MemoryStream())
            {
                request.InputStream.CopyTo(memory);
                body = memory.ToArray();
            }
            var start = IndexOf(body, boundary, 0);
            while (start >= 0)
            {
                var headerEnd = IndexOf(body, Encoding.ASCII.GetBytes("\r\n\r\n"), start);
                if (headerEnd < 0)
                    return null;
                var headers = Encoding.UTF8.GetString(body, start, headerEnd - start);
                var next = IndexOf(body, boundary, headerEnd + 4);
                if (next < 0)
                    return null;
                if (headers.Contains("name=\"image\""))
                {
                    var dataStart = headerEnd + 4;
                    var dataEnd = next - 2; // the CRLF before the boundary
                    var data = new byte[Math.Max(0, dataEnd - dataStart)];
                    Array.Copy(body, dataStart, data, 0, data.Length);
                    return data;
                }
                start = next;
            }
            return null;
        }

        private static int IndexOf(byte[] data, byte[] pattern, int from)
        {
            for (int i = from; i <= data.Length - pattern.Length; i++)
            {
                int j = 0;
                while (j < pattern.Length && data[i + j] == pattern[j]) j++;
                if (j == pattern.Length)
                    return i;
            }
            return -1;
        }
    }
}
