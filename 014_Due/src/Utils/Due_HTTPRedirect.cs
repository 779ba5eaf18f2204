using System;
using System.Net;

namespace Due.Utils  
{
	public class Due_HTTPRedirect
	{
    public void HandleRedirect(object sender, System.EventArgs e, ref Uri webServiceUrl, System.Net.WebException we, GuiProxyEvent gpe)
    {
      //if we get "(302) Found," we need to get the updated redirection URL and call our parent's guiproxy
      if (we.Response is HttpWebResponse)
      {
        HttpWebResponse response = (HttpWebResponse)we.Response;
        if (response.StatusCode == HttpStatusCode.Found)
        {
          //we got a redirect...change our webServiceUrl and call guiproxy again.
          webServiceUrl = new Uri(webServiceUrl, response.Headers["Location"]);
          gpe(sender, e);
        }
      }
      // if we this isn't a "302 Redirect Web Exception", we don't know what to do 
      // with it, so we just return it, and hope for the best.
    }

    public delegate void GuiProxyEvent(object sender, System.EventArgs e);
  }
}
