// Stand-in for the mail service that Due.Communication.MailUp (005_DueCommunicationComMailUp) calls: a small HTTP
// server on 127.0.0.1 answering its JSON operations. It keeps accounts, sessions, lists, credits and deliveries;
// a delivery puts one copy of the message in the outbox per recipient and takes one credit each.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Web.Script.Serialization;

namespace Stubs.MailUpService
{
    public sealed class MailUpServiceHost : IDisposable
    {
        public const int InvalidLogin = 100;
        public const int InvalidToken = 101;
        public const int ListNotFound = 200;
        public const int NoRecipients = 201;
        public const int NotEnoughCredits = 300;
        public const int DeliveryNotFound = 400;

        private sealed class Account { public string Password; public string ConsoleId; }
        public sealed class Delivery { public int Id; public string ConsoleId; public string From; public string Subject; public string Content; public string[] Recipients; public string Status; }
        public sealed class OutboxMessage { public int DeliveryId; public string From; public string To; public string Subject; public string Content; }

        private readonly object gate = new object();
        private readonly Dictionary<string, Account> accounts = new Dictionary<string, Account>();
        private readonly Dictionary<string, string> sessions = new Dictionary<string, string>();
        private readonly Dictionary<string, int> credits = new Dictionary<string, int>();
        private readonly Dictionary<string, string[]> lists = new Dictionary<string, string[]>();
        private readonly List<Delivery> deliveries = new List<Delivery>();
        private readonly List<OutboxMessage> outbox = new List<OutboxMessage>();
        private readonly JavaScriptSerializer json = new JavaScriptSerializer();
        private readonly HttpListener listener = new HttpListener();
        private Thread worker;

        public string Url { get; private set; }

        public MailUpServiceHost(int port)
        {
            Url = "http://127.0.0.1:" + port + "/mailup/";
            listener.Prefixes.Add(Url);
        }

        public void AddAccount(string username, string password, string consoleId, int consoleCredits)
        {
            lock (gate)
            {
                accounts[username] = new Account { Password = password, ConsoleId = consoleId };
                credits[consoleId] = consoleCredits;
            }
        }

        public void AddList(string consoleId, int listId, params string[] addresses)
        {
            lock (gate) lists[consoleId + "/" + listId] = addresses;
        }

        public List<OutboxMessage> Outbox { get { lock (gate) return outbox.ToList(); } }

        public int SessionCount { get { lock (gate) return sessions.Count; } }

        public void Start()
        {
            listener.Start();
            worker = new Thread(Serve) { IsBackground = true };
            worker.Start();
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
                Answer(context);
            }
        }

        private void Answer(HttpListenerContext context)
        {
            int status = 200;
            object body;
            try
            {
                string text;
                using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8)) text = reader.ReadToEnd();
                var request = (IDictionary<string, object>)json.DeserializeObject(text) ?? new Dictionary<string, object>();
                string operation = context.Request.Url.AbsolutePath.Split('/').Last();
                lock (gate) body = Execute(operation, request);
            }
            catch (ServiceError error)
            {
                status = 400;
                body = new { errorCode = error.Code, message = error.Message };
            }
            byte[] bytes = Encoding.UTF8.GetBytes(json.Serialize(body));
            context.Response.StatusCode = status;
            context.Response.ContentType = "application/json";
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }

        private sealed class ServiceError : Exception
        {
            public readonly int Code;
            public ServiceError(int code, string message) : base(message) { Code = code; }
        }

        private static string Text(IDictionary<string, object> request, string name)
        {
            object value;
            return request.TryGetValue(name, out value) ? value as string : null;
        }

        private string ConsoleOf(IDictionary<string, object> request)
        {
            string token = Text(request, "accessToken");
            string consoleId;
            if (token == null || !sessions.TryGetValue(token, out consoleId))
                throw new ServiceError(InvalidToken, "Invalid or expired access token.");
            return consoleId;
        }

        private object Execute(string operation, IDictionary<string, object> request)
        {
            switch (operation)
            {
                case "Authenticate":
                {
                    Account account;
                    string username = Text(request, "username") ?? "";
                    if (!accounts.TryGetValue(username, out account) || account.Password != Text(request, "password") || account.ConsoleId != Text(request, "consoleId"))
                        throw new ServiceError(InvalidLogin, "Invalid username, password or console.");
                    string token = Guid.NewGuid().ToString("N");
                    sessions[token] = account.ConsoleId;
                    return new { accessToken = token };
                }
                case "InvalidateAuthentication":
                    ConsoleOf(request);
                    sessions.Remove(Text(request, "accessToken"));
                    return new { };
                case "GetCredits":
                    return new { credits = credits[ConsoleOf(request)] };
                case "Send":
                {
                    string consoleId = ConsoleOf(request);
                    int listId = Convert.ToInt32(request["listId"]);
                    string[] to = (Text(request, "recipients") ?? "").Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries).Select(r => r.Trim()).Where(r => r.Length > 0).ToArray();
                    if (to.Length == 0)
                    {
                        if (!lists.TryGetValue(consoleId + "/" + listId, out to))
                            throw new ServiceError(ListNotFound, "List " + listId + " not found.");
                    }
                    if (to.Length == 0)
                        throw new ServiceError(NoRecipients, "No recipients.");
                    if (credits[consoleId] < to.Length)
                        throw new ServiceError(NotEnoughCredits, "Not enough credits.");
                    var delivery = new Delivery { Id = deliveries.Count + 1, ConsoleId = consoleId, From = Text(request, "from"), Subject = Text(request, "subject"), Content = Text(request, "content"), Recipients = to, Status = "Queued" };
                    deliveries.Add(delivery);
                    foreach (string address in to)
                        outbox.Add(new OutboxMessage { DeliveryId = delivery.Id, From = delivery.From, To = address, Subject = delivery.Subject, Content = delivery.Content });
                    credits[consoleId] -= to.Length;
                    delivery.Status = "Sent";
                    return new { deliveryId = delivery.Id };
                }
                case "GetDeliveryReport":
                {
                    string consoleId = ConsoleOf(request);
                    int id = Convert.ToInt32(request["deliveryId"]);
                    var delivery = deliveries.FirstOrDefault(d => d.Id == id && d.ConsoleId == consoleId);
                    if (delivery == null)
                        throw new ServiceError(DeliveryNotFound, "Delivery " + id + " not found.");
                    return new { deliveryId = delivery.Id, status = delivery.Status, recipients = delivery.Recipients.Length };
                }
                default:
                    throw new ServiceError(404, "Unknown operation " + operation + ".");
            }
        }
    }
}
