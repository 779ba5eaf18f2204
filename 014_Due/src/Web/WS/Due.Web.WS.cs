/*
 * Declares a web service client contract holding a base URI and credentials and building full
 * URIs.
 */
using System.Security.Cryptography.X509Certificates;

namespace Due.Web.WS {
  public interface Due_IWebServiceClient {

    string ServiceBaseUri { get; set; }
    string ServiceUid { get; set; }
    string ServicePwd { get; set; }
    string GetServiceFullUri(string baseUrl);
  }
}
