// Stand-in for the Facebook C# SDK (v5) FacebookClient and HttpMethod: Graph API calls over HTTP to the social network
// (FacebookSettings.BaseUrl). Parameters go form-encoded, or as multipart/form-data when one is a FacebookMediaObject;
// values that are not strings go as JSON. The answer comes back as parsed JSON; an error answer throws
// FacebookApiException.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Web.Script.Serialization;

namespace Facebook
{
    public enum HttpMethod
    {
        Get,
        Post,
        Delete
    }

    public class FacebookApiException : Exception
    {
        public string ErrorType { get; private set; }

        public int ErrorCode { get; private set; }

        public FacebookApiException(string message, string errorType, int errorCode)
            : base(message)
        {
            ErrorType = errorType;
            ErrorCode = errorCode;
        }
    }

    public class FacebookClient
    {
        private readonly string accessToken;
        private readonly JavaScriptSerializer json = new JavaScriptSerializer();

        public FacebookClient(string accessToken)
        {
            this.accessToken = accessToken;
        }

        public object Post(string path, object parameters)
        {
            return Api(path, ToDictionary(parameters), HttpMethod.Post);
        }

        public object Api(string path, IDictionary<string, object> parameters, HttpMethod httpMethod)
        {
            var values = new Dictionary<string, object>(parameters ?? new Dictionary<string, object>());
            values["access_token"] = accessToken;
            string url = FacebookSettings.BaseUrl.TrimEnd('/') + "/" + path.TrimStart('/');

            var request = (HttpWebRequest)WebRequest.Create(httpMethod == HttpMethod.Post ? url : url + "?" + FormEncode(values));
            request.Method = httpMethod.ToString().ToUpperInvariant();
            if (httpMethod == HttpMethod.Post)
            {
                byte[] body;
                if (values.Values.Any(v => v is FacebookMediaObject))
                {
                    string boundary = "----" + Guid.NewGuid().ToString("N");
                    request.ContentType = "multipart/form-data; boundary=" + boundary;
                    body = Multipart(values, boundary);
                }
                else
                {
                    request.ContentType = "application/x-www-form-urlencoded";
                    body = Encoding.UTF8.GetBytes(FormEncode(values));
                }
                using (var stream = request.GetRequestStream())
                    stream.Write(body, 0, body.Length);
            }

            try
            {
                using (var response = request.GetResponse())
                    return json.DeserializeObject(Read(response));
            }
            catch (WebException ex)
            {
                if (ex.Response == null)
                    throw;
                var answer = json.DeserializeObject(Read(ex.Response)) as IDictionary<string, object>;
                var error = answer != null && answer.ContainsKey("error") ? answer["error"] as IDictionary<string, object> : null;
                if (error == null)
                    throw;
                throw new FacebookApiException((string)error["message"], (string)error["type"], Convert.ToInt32(error["code"]));
            }
        }

        private static string Read(WebResponse response)
        {
            using (var reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8))
                return reader.ReadToEnd();
        }

        private static IDictionary<string, object> ToDictionary(object parameters)
        {
            if (parameters == null)
                return new Dictionary<string, object>();
            var dictionary = parameters as IDictionary<string, object>;
            if (dictionary != null)
                return dictionary;
            return parameters.GetType().GetProperties().ToDictionary(p => p.Name, p => p.GetValue(parameters, null));
        }

        private string Text(object value)
        {
            return value as string ?? json.Serialize(value);
        }

        private string FormEncode(IDictionary<string, object> values)
        {
            return string.Join("&", values.Select(v => Uri.EscapeDataString(v.Key) + "=" + Uri.EscapeDataString(Text(v.Value))));
        }

        private byte[] Multipart(IDictionary<string, object> values, string boundary)
        {
            using (var body = new MemoryStream())
            {
                foreach (var value in values)
                {
                    var media = value.Value as FacebookMediaObject;
                    string head = "--" + boundary + "\r\nContent-Disposition: form-data; name=\"" + value.Key + "\"" +
                        (media != null ? "; filename=\"" + media.FileName + "\"\r\nContent-Type: " + media.ContentType : "") + "\r\n\r\n";
                    byte[] bytes = Encoding.UTF8.GetBytes(head);
                    body.Write(bytes, 0, bytes.Length);
                    bytes = media != null ? media.GetValue() : Encoding.UTF8.GetBytes(Text(value.Value));
                    body.Write(bytes, 0, bytes.Length);
                    body.Write(Encoding.ASCII.GetBytes("\r\n"), 0, 2);
                }
                byte[] end = Encoding.ASCII.GetBytes("--" + boundary + "--\r\n");
                body.Write(end, 0, end.Length);
                return body.ToArray();
            }
        }
    }
}
