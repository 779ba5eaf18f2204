// Stand-in for the remote stock service that 004_DataServiceWrapper reads: an OData (v3, JSON) endpoint on
// 127.0.0.1 with the entity sets tabGiacenze and tabMagazzini, HTTP Basic authentication, and $filter
// expressions of eq/ne comparisons joined by and/or with parentheses. It answers
// {"odata.metadata": "...", "value": [...]} with the rows it was given.
//
//   mono StockService.exe --port 8090 --user U --password P --data stock.json
//   (stock.json: {"tabGiacenze": [{"IdMagazzino": 1, "Barcode": "...", ...}], "tabMagazzini": [...]})
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Web.Script.Serialization;

namespace StockServiceStandIn
{
    public class StockServer
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly string user, password;

        public Dictionary<string, List<Dictionary<string, object>>> Sets { get; private set; }
        public string BaseUrl { get; private set; }

        public StockServer(int port, string user, string password)
        {
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            this.user = user;
            this.password = password;
            Sets = new Dictionary<string, List<Dictionary<string, object>>>
            {
                { "tabGiacenze", new List<Dictionary<string, object>>() },
                { "tabMagazzini", new List<Dictionary<string, object>>() }
            };
            BaseUrl = "http://127.0.0.1:" + port + "/";
            listener.Prefixes.Add(BaseUrl);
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
            int status = 200;
            string body;
            try
            {
                body = Handle(context.Request, ref status);
            }
            catch (Exception ex)
            {
                status = 400;
                body = new JavaScriptSerializer().Serialize(new Dictionary<string, object> { { "odata.error", new Dictionary<string, object> { { "message", ex.Message } } } });
            }
            var bytes = Encoding.UTF8.GetBytes(body);
            context.Response.StatusCode = status;
            if (status == 401)
                context.Response.AddHeader("WWW-Authenticate", "Basic realm=\"stock\"");
            context.Response.ContentType = "application/json;odata=minimalmetadata";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }

        private string Handle(HttpListenerRequest request, ref int status)
        {
            var auth = request.Headers["Authorization"];
            var expected = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(user + ":" + password));
            if (auth != expected)
            {
                status = 401;
                return "{}";
            }
            var set = request.Url.AbsolutePath.Trim('/');
            if (!Sets.ContainsKey(set))
            {
                status = 404;
                return "{}";
            }
            IEnumerable<Dictionary<string, object>> rows = Sets[set];
            var filter = System.Web.HttpUtility.ParseQueryString(request.Url.Query)["$filter"];
            if (!string.IsNullOrWhiteSpace(filter))
            {
                var tokens = Tokenize(filter);
                rows = rows.Where(r => { int i = 0; return Or(tokens, ref i, r); }).ToList();
            }
            return new JavaScriptSerializer().Serialize(new Dictionary<string, object>
            {
                { "odata.metadata", BaseUrl + "$metadata#" + set },
                { "value", rows.ToList() }
            });
        }

        private static List<string> Tokenize(string s)
        {
            var tokens = new List<string>();
            int i = 0;
            while (i < s.Length)
            {
                var c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '(' || c == ')') { tokens.Add(c.ToString()); i++; continue; }
                if (c == '\'')
                {
                    var sb = new StringBuilder("'");
                    i++;
                    while (i < s.Length)
                    {
                        if (s[i] == '\'' && i + 1 < s.Length && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; }
                        if (s[i] == '\'') { i++; break; }
                        sb.Append(s[i++]);
                    }
                    tokens.Add(sb.ToString());
                    continue;
                }
                int start = i;
                while (i < s.Length && !char.IsWhiteSpace(s[i]) && s[i] != '(' && s[i] != ')') i++;
                tokens.Add(s.Substring(start, i - start));
            }
            return tokens;
        }

        private static bool Or(List<string> t, ref int i, Dictionary<string, object> row)
        {
            var value = And(t, ref i, row);
            while (i < t.Count && t[i] == "or") { i++; value = And(t, ref i, row) | value; }
            return value;
        }

        private static bool And(List<string> t, ref int i, Dictionary<string, object> row)
        {
            var value = Term(t, ref i, row);
            while (i < t.Count && t[i] == "and") { i++; value = Term(t, ref i, row) & value; }
            return value;
        }

        private static bool Term(List<string> t, ref int i, Dictionary<string, object> row)
        {
            if (t[i] == "(")
            {
                i++;
                var value = Or(t, ref i, row);
                i++; // )
                return value;
            }
            var field = t[i++];
            var op = t[i++];
            var literal = t[i++];
            object actual;
            row.TryGetValue(field, out actual);
            var text = literal.StartsWith("'") ? literal.Substring(1) : literal;
            bool equal;
            if (literal == "null")
                equal = actual == null;
            else if (literal.StartsWith("'"))
                equal = actual != null && string.Equals(Convert.ToString(actual, CultureInfo.InvariantCulture), text, StringComparison.Ordinal);
            else
                equal = actual != null && Convert.ToDecimal(actual, CultureInfo.InvariantCulture) == decimal.Parse(text, CultureInfo.InvariantCulture);
            if (op == "eq") return equal;
            if (op == "ne") return !equal;
            throw new NotSupportedException("operator " + op);
        }
    }

    internal static class Program
    {
        static int Main(string[] args)
        {
            int port = 8090;
            string user = null, password = null, data = null;
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[++i]); break;
                    case "--user": user = args[++i]; break;
                    case "--password": password = args[++i]; break;
                    case "--data": data = args[++i]; break;
                    default:
                        Console.Error.WriteLine("usage: StockService.exe --port N --user U --password P [--data file.json]");
                        return 2;
                }
            }
            var server = new StockServer(port, user ?? string.Empty, password ?? string.Empty);
            if (data != null)
            {
                var loaded = new JavaScriptSerializer().Deserialize<Dictionary<string, List<Dictionary<string, object>>>>(System.IO.File.ReadAllText(data));
                foreach (var set in loaded)
                    server.Sets[set.Key] = set.Value;
            }
            server.Start();
            Console.WriteLine("listening " + server.BaseUrl);
            Console.Out.Flush();
            System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            return 0;
        }
    }
}
