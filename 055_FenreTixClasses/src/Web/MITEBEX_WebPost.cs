using System.Net;
using System.IO;
using System.Collections;
using System.Web;

namespace FenreTix.Classes.Web
{
    public class MITEBEX_WebPost
    {
        private WebRequest theRequest;
        private HttpWebResponse theResponse;
        private ArrayList theQueryData;

        public MITEBEX_WebPost(string url)
        {
            theRequest = WebRequest.Create(url);
            theRequest.Method = "POST";
            theQueryData = new ArrayList();
        }

        public void Add(string key, string value)
        {
            theQueryData.Add(string.Format("{0}={1}", key, HttpUtility.UrlEncode(value)));
        }

        public string GetResponse()
        {
            // Set the encoding type
            theRequest.ContentType = "application/x-www-form-urlencoded";
            // Build a string containing all the parameters
            string Parameters = string.Join("&", (string[])theQueryData.ToArray(typeof(string)));

            theRequest.ContentLength = Parameters.Length;

            // We write the parameters into the request
            StreamWriter sw = new StreamWriter(theRequest.GetRequestStream());
            sw.Write(Parameters);
            sw.Close();

            // Execute the query
            theResponse = (HttpWebResponse)theRequest.GetResponse();
            StreamReader sr = new StreamReader(theResponse.GetResponseStream());
            return sr.ReadToEnd();
        }
    }
}
