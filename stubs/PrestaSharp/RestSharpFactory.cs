// Stand-in for the PrestaSharp shop client library: the request plumbing its factories share. Each request goes
// to <BaseUrl>/<resource> of the shop web service with HTTP Basic authentication (the API key as the user name),
// sends and reads the service's <prestashop> XML, and throws PrestaSharpException when the shop answers an error.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace PrestaSharp.Factories
{
    public abstract class RestSharpFactory
    {
        protected string BaseUrl { get; set; }
        protected string Account { get; set; }
        protected string SecretKey { get; set; }
        protected bool LogSentXml { get; set; }
        protected bool LogResponseContent { get; set; }

        protected RestSharpFactory(string BaseUrl, string Account, string SecretKey)
        {
            this.BaseUrl = BaseUrl;
            this.Account = Account;
            this.SecretKey = SecretKey;
        }

        protected string BuildUrl(string resource, IEnumerable<KeyValuePair<string, string>> parameters)
        {
            var url = BaseUrl.TrimEnd('/') + "/" + resource;
            if (parameters != null)
            {
                var query = string.Join("&", parameters.Select(p => p.Key + "=" + Uri.EscapeDataString(p.Value ?? string.Empty)));
                if (query.Length > 0)
                    url += "?" + query;
            }
            return url;
        }

        protected byte[] Send(string method, string url, string contentType, byte[] body)
        {
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.Method = method;
            request.Headers[HttpRequestHeader.Authorization] = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(Account + ":" + (SecretKey ?? string.Empty)));
            if (body != null)
            {
                if (LogSentXml)
                    Console.WriteLine(Encoding.UTF8.GetString(body));
                request.ContentType = contentType;
                request.ContentLength = body.Length;
                using (var stream = request.GetRequestStream())
                    stream.Write(body, 0, body.Length);
            }
            try
            {
                using (var response = (HttpWebResponse)request.GetResponse())
                {
                    var content = ReadAll(response);
                    if (LogResponseContent)
                        Console.WriteLine(Encoding.UTF8.GetString(content));
                    return content;
                }
            }
            catch (WebException ex)
            {
                var response = ex.Response as HttpWebResponse;
                if (response == null)
                    throw new PrestaSharpException(ex.Message, 0, null, ex);
                var content = Encoding.UTF8.GetString(ReadAll(response));
                var message = string.Format("{0} {1}: {2} {3}", method, url, (int)response.StatusCode, ErrorText(content) ?? response.StatusDescription);
                throw new PrestaSharpException(message, response.StatusCode, content, ex);
            }
        }

        private static byte[] ReadAll(WebResponse response)
        {
            using (var stream = response.GetResponseStream())
            using (var memory = new MemoryStream())
            {
                stream.CopyTo(memory);
                return memory.ToArray();
            }
        }

        private static string ErrorText(string content)
        {
            try
            {
                var errors = XDocument.Parse(content).Descendants("message").Select(e => e.Value).ToList();
                return errors.Count > 0 ? string.Join("; ", errors) : null;
            }
            catch
            {
                return null;
            }
        }

        protected XElement Execute(string method, string resource, IEnumerable<KeyValuePair<string, string>> parameters, XElement entity)
        {
            byte[] body = null;
            if (entity != null)
                body = Encoding.UTF8.GetBytes(new XDocument(new XDeclaration("1.0", "UTF-8", null), new XElement("prestashop", entity)).ToString());
            var content = Send(method, BuildUrl(resource, parameters), "text/xml", body);
            if (content.Length == 0)
                return null;
            using (var stream = new MemoryStream(content))
                return XDocument.Load(stream).Root;
        }

        protected static string ToText(long value)
        {
            return value.ToString(CultureInfo.InvariantCulture);
        }
    }

    /// <summary>The get, add, update, delete and filter calls of one shop resource.</summary>
    public abstract class GenericFactory<T> : RestSharpFactory where T : class, new()
    {
        private readonly string resource;
        private readonly string element;

        protected GenericFactory(string BaseUrl, string Account, string SecretKey, string resource, string element)
            : base(BaseUrl, Account, SecretKey)
        {
            this.resource = resource;
            this.element = element;
        }

        private T ReadOne(XElement root)
        {
            var e = root == null ? null : root.Element(element);
            return e == null ? null : (T)XmlMapper.Read(e, typeof(T));
        }

        private List<T> ReadList(XElement root)
        {
            var list = root == null ? null : root.Element(resource);
            if (list == null)
                return new List<T>();
            return list.Elements(element).Select(e => (T)XmlMapper.Read(e, typeof(T))).ToList();
        }

        private static long? IdOf(T entity)
        {
            var field = typeof(T).GetField("id");
            return field == null ? null : (long?)Convert.ToInt64(field.GetValue(entity) ?? 0L);
        }

        public T Get(long id)
        {
            return ReadOne(Execute("GET", resource + "/" + ToText(id), null, null));
        }

        public T Add(T entity)
        {
            return ReadOne(Execute("POST", resource, null, XmlMapper.Write(entity, element)));
        }

        public void Update(T entity)
        {
            Execute("PUT", resource + "/" + ToText(IdOf(entity) ?? 0), null, XmlMapper.Write(entity, element));
        }

        /// <summary>Updates the entity and gives back the shop's copy of it.</summary>
        public T UpdateSafe(T entity)
        {
            return ReadOne(Execute("PUT", resource + "/" + ToText(IdOf(entity) ?? 0), null, XmlMapper.Write(entity, element)));
        }

        public void Delete(long id)
        {
            Execute("DELETE", resource + "/" + ToText(id), null, null);
        }

        public void Delete(T entity)
        {
            Delete(IdOf(entity) ?? 0);
        }

        public List<T> GetAll()
        {
            return ReadList(Execute("GET", resource, new[] { new KeyValuePair<string, string>("display", "full") }, null));
        }

        public List<long> GetIds()
        {
            return GetAll().Select(e => IdOf(e) ?? 0).ToList();
        }

        /// <summary>Entities whose fields match the filter values (PrestaShop's forms: "5", "[1|3]", "[a,b]", "%[text]%").</summary>
        public List<T> GetByFilter(Dictionary<string, string> Filter, string Sort, string Limit)
        {
            var parameters = new List<KeyValuePair<string, string>> { new KeyValuePair<string, string>("display", "full") };
            if (Filter != null)
                parameters.AddRange(Filter.Select(f => new KeyValuePair<string, string>("filter[" + f.Key + "]", f.Value)));
            if (!string.IsNullOrEmpty(Sort))
                parameters.Add(new KeyValuePair<string, string>("sort", Sort));
            if (!string.IsNullOrEmpty(Limit))
                parameters.Add(new KeyValuePair<string, string>("limit", Limit));
            return ReadList(Execute("GET", resource, parameters, null));
        }

        public List<T> GetByFilter(Dictionary<string, string> Filter)
        {
            return GetByFilter(Filter, null, null);
        }

        public List<long> GetIdsByFilter(Dictionary<string, string> Filter, string Sort, string Limit)
        {
            return GetByFilter(Filter, Sort, Limit).Select(e => IdOf(e) ?? 0).ToList();
        }
    }
}
