using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Net;
using System.Text;
using System.Web.Script.Serialization;

namespace Due.Communication.MailUp {

  /// <summary>
  /// Base of the managers: one JSON call over HTTP to the mail service per operation.
  /// The service address is the application setting "MailUpServiceUrl".
  /// </summary>
  public abstract class ServiceManager : IDisposable {

    public static string ServiceUrl = ConfigurationManager.AppSettings["MailUpServiceUrl"] ?? "http://127.0.0.1:8095/mailup/";

    private readonly WebClient client = new WebClient();
    private readonly JavaScriptSerializer serializer = new JavaScriptSerializer();

    protected IDictionary<string, object> Call(string operation, object request) {
      client.Headers[HttpRequestHeader.ContentType] = "application/json";
      client.Encoding = Encoding.UTF8;
      try {
        string response = client.UploadString(ServiceUrl.TrimEnd('/') + "/" + operation, serializer.Serialize(request));
        return (IDictionary<string, object>)serializer.DeserializeObject(response);
      }
      catch (WebException ex) {
        if (ex.Response == null) {
          throw;
        }
        using (var reader = new StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)) {
          var error = serializer.DeserializeObject(reader.ReadToEnd()) as IDictionary<string, object>;
          if (error == null || !error.ContainsKey("errorCode")) {
            throw;
          }
          throw new ServiceException(Convert.ToInt32(error["errorCode"]), (string)error["message"]);
        }
      }
    }

    public void Dispose() {
      client.Dispose();
    }

  }

}
