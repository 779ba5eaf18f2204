// Stand-in for the social network that the Facebook SDK stand-in (stubs/Facebook) talks to, on 127.0.0.1:
// - GET /dialog/oauth: the login page (a form); POST /dialog/oauth: "Accedi" gives a new user session and redirects
//   to redirect_uri#access_token=...; "Annulla" redirects to redirect_uri?error=access_denied.
// - POST /{node}/feed and /{node}/photos (node "me", or none, is the token's user): keeps the post and answers its id.
//   A feed post needs a message or a link, a photo needs its file; a wrong token answers an OAuthException.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Web;
using System.Web.Script.Serialization;

namespace Stubs.FacebookGraph
{
    public sealed class FacebookGraphHost : IDisposable
    {
        public sealed class Post
        {
            public string Id;
            public string UserId;
            public string Kind;
            public Dictionary<string, string> Fields = new Dictionary<string, string>();
            public string FileName;
            public string ContentType;
            public byte[] File;
        }

        private sealed class GraphError : Exception
        {
            public readonly string Type;
            public readonly int Code;
            public GraphError(string type, int code, string message) : base(message) { Type = type; Code = code; }
        }

        private readonly object gate = new object();
        private readonly Dictionary<string, string> tokens = new Dictionary<string, string>();
        private readonly List<Post> posts = new List<Post>();
        private readonly JavaScriptSerializer json = new JavaScriptSerializer();
        private readonly HttpListener listener = new HttpListener();
        private int lastUser = 1000;

        public string Url { get; private set; }

        public FacebookGraphHost(int port)
        {
            Url = "http://127.0.0.1:" + port + "/";
            listener.Prefixes.Add(Url);
        }

        public List<Post> Posts { get { lock (gate) return posts.ToList(); } }

        public void Start()
        {
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Dispose()
        {
            listener.Close();
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(context); }
                catch (Exception ex) { Send(context.Response, 500, "text/plain", ex.Message); }
            }
        }

        private static void Send(HttpListenerResponse response, int status, string contentType, string body)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            response.StatusCode = status;
            response.ContentType = contentType;
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.Close();
        }

        private void Answer(HttpListenerContext context)
        {
            var request = context.Request;
            string path = request.Url.AbsolutePath.Trim('/');
            if (path == "dialog/oauth")
            {
                LoginDialog(context);
                return;
            }
            if (path == "")
            {
                Send(context.Response, 200, "text/html", "<html><body>Facebook stand-in</body></html>");
                return;
            }
            try
            {
                var form = ReadForm(request);
                string user;
                lock (gate)
                {
                    if (form.Fields["access_token"] == null || !tokens.TryGetValue(form.Fields["access_token"], out user))
                        throw new GraphError("OAuthException", 190, "Invalid OAuth access token.");
                }
                string[] parts = path.Split('/');
                string node = parts.Length > 1 ? parts[0] : "me";
                string edge = parts[parts.Length - 1];
                if (node != "me" && node != user)
                    throw new GraphError("OAuthException", 200, "(#200) The user hasn't authorized the application to perform this action");
                if (request.HttpMethod != "POST" || (edge != "feed" && edge != "photos"))
                    throw new GraphError("GraphMethodException", 100, "Unsupported request.");

                var post = new Post { UserId = user, Kind = edge, FileName = form.FileName, ContentType = form.ContentType, File = form.File };
                foreach (string key in form.Fields.AllKeys.Where(k => k != "access_token"))
                    post.Fields[key] = form.Fields[key];
                if (edge == "feed" && string.IsNullOrEmpty(Field(post, "message")) && string.IsNullOrEmpty(Field(post, "link")))
                    throw new GraphError("OAuthException", 100, "(#100) Missing message or attachment");
                if (edge == "photos" && (post.File == null || post.File.Length == 0))
                    throw new GraphError("OAuthException", 324, "(#324) Requires upload file");
                lock (gate)
                {
                    post.Id = user + "_" + (posts.Count + 1);
                    posts.Add(post);
                }
                Send(context.Response, 200, "application/json", json.Serialize(new { id = post.Id }));
            }
            catch (GraphError error)
            {
                Send(context.Response, 400, "application/json", json.Serialize(new { error = new { message = error.Message, type = error.Type, code = error.Code } }));
            }
        }

        private static string Field(Post post, string name)
        {
            string value;
            return post.Fields.TryGetValue(name, out value) ? value : null;
        }

        private void LoginDialog(HttpListenerContext context)
        {
            var request = context.Request;
            if (request.HttpMethod == "GET")
            {
                var query = request.QueryString;
                string page = "<html><head><title>Facebook</title></head><body><form method=\"post\" action=\"/dialog/oauth\">" +
                    "<p>Accedi a Facebook per consentire all'applicazione " + HttpUtility.HtmlEncode(query["client_id"]) + " di pubblicare.</p>" +
                    "<input type=\"hidden\" name=\"client_id\" value=\"" + HttpUtility.HtmlAttributeEncode(query["client_id"]) + "\"/>" +
                    "<input type=\"hidden\" name=\"redirect_uri\" value=\"" + HttpUtility.HtmlAttributeEncode(query["redirect_uri"]) + "\"/>" +
                    "<input type=\"submit\" name=\"action\" value=\"Accedi\"/> <input type=\"submit\" name=\"action\" value=\"Annulla\"/>" +
                    "</form></body></html>";
                Send(context.Response, 200, "text/html", page);
                return;
            }
            var form = ReadForm(request).Fields;
            string target;
            if (form["action"] == "Accedi" && !string.IsNullOrEmpty(form["client_id"]))
            {
                string token = Guid.NewGuid().ToString("N");
                lock (gate) tokens[token] = (++lastUser).ToString();
                target = form["redirect_uri"] + "#access_token=" + token + "&expires_in=3600";
            }
            else
            {
                target = form["redirect_uri"] + "?error_reason=user_denied&error=access_denied&error_description=The+user+denied+your+request.";
            }
            context.Response.Redirect(target);
            context.Response.Close();
        }

        private sealed class Form
        {
            public NameValueCollection Fields = new NameValueCollection();
            public string FileName;
            public string ContentType;
            public byte[] File;
        }

        private static Form ReadForm(HttpListenerRequest request)
        {
            var form = new Form();
            form.Fields.Add(request.QueryString);
            byte[] body;
            using (var buffer = new MemoryStream())
            {
                request.InputStream.CopyTo(buffer);
                body = buffer.ToArray();
            }
            string contentType = request.ContentType ?? "";
            if (contentType.StartsWith("application/x-www-form-urlencoded"))
                form.Fields.Add(HttpUtility.ParseQueryString(Encoding.UTF8.GetString(body)));
            else if (contentType.StartsWith("multipart/form-data"))
                ReadMultipart(body, "--" + contentType.Substring(contentType.IndexOf("boundary=") + 9), form);
            return form;
        }

        private static void ReadMultipart(byte[] body, string boundary, Form form)
        {
            // Latin-1 keeps one char per byte, so offsets in the text are offsets in the body.
            string text = Encoding.GetEncoding("ISO-8859-1").GetString(body);
            int at = text.IndexOf(boundary);
            while (at >= 0)
            {
                int start = at + boundary.Length;
                if (text.Substring(start).StartsWith("--"))
                    break;
                int next = text.IndexOf("\r\n" + boundary, start);
                if (next < 0)
                    break;
                int headEnd = text.IndexOf("\r\n\r\n", start);
                string head = text.Substring(start, headEnd - start);
                byte[] value = new byte[next - (headEnd + 4)];
                Array.Copy(body, headEnd + 4, value, 0, value.Length);
                string name = Between(head, "name=\"", "\"");
                string fileName = Between(head, "filename=\"", "\"");
                if (fileName != null)
                {
                    form.FileName = fileName;
                    form.ContentType = Between(head, "Content-Type: ", "\r\n") ?? head.Substring(head.IndexOf("Content-Type: ") + 14);
                    form.File = value;
                }
                else
                {
                    form.Fields.Add(name, Encoding.UTF8.GetString(value));
                }
                at = next + 2;
            }
        }

        private static string Between(string text, string before, string after)
        {
            int from = text.IndexOf(before);
            if (from < 0)
                return null;
            from += before.Length;
            int to = text.IndexOf(after, from);
            return to < 0 ? null : text.Substring(from, to - from);
        }
    }
}
