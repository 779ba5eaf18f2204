using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Due.Facebook;
using Stubs.FacebookGraph;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// Plays the person at the screen: starts the social network stand-in, answers the login window (Mono's WebBrowser has
/// no engine: it loads no page and never raises Navigated, so this does the browser's part on the same login address)
/// and closes message boxes, keeping their texts.
/// </summary>
public sealed class Screen : IDisposable
{
    public readonly FacebookGraphHost Network;
    public readonly List<string> Messages = new List<string>();

    public Screen()
    {
        var probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        int port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        Network = new FacebookGraphHost(port);
        Network.Start();
        Facebook.FacebookSettings.BaseUrl = Network.Url;
        FacebookManager.LoginRedirectUrl = Network.Url;
    }

    public void Dispose() { Network.Dispose(); }

    /// <summary>Runs a call that may open windows; in the login window presses the given button of the login page.</summary>
    public T Run<T>(Func<T> call, Func<Uri> loginUrl = null, string button = "Accedi")
    {
        var timer = new Timer { Interval = 50 };
        timer.Tick += (s, e) =>
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
            {
                if (form.GetType().Name == "MessageBoxForm")
                {
                    Messages.Add((string)form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form));
                    form.Close();
                }
                else if (form.Text == "Esegui il login su FaceBook" && form.Visible && loginUrl != null)
                {
                    var browser = form.Controls.OfType<WebBrowser>().Single();
                    Uri landed = Browse(loginUrl(), button);
                    loginUrl = null;
                    typeof(WebBrowser).GetMethod("OnNavigated", BindingFlags.NonPublic | BindingFlags.Instance)
                        .Invoke(browser, new object[] { new WebBrowserNavigatedEventArgs(landed) });
                    if (form.DialogResult != DialogResult.OK)
                        form.Close(); // the page stays on the refusal: the person closes the window
                }
            }
        };
        timer.Start();
        try { return call(); }
        finally { timer.Stop(); timer.Dispose(); }
    }

    /// <summary>Opens the login page and presses a button of its form; returns where the page redirects.</summary>
    private static Uri Browse(Uri url, string button)
    {
        using (var http = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false }))
        {
            string page = http.GetStringAsync(url).Result;
            var fields = Regex.Matches(page, "<input type=\"hidden\" name=\"([^\"]+)\" value=\"([^\"]*)\"/>")
                .Cast<Match>().ToDictionary(m => m.Groups[1].Value, m => WebUtility.HtmlDecode(m.Groups[2].Value));
            fields["action"] = button;
            var answer = http.PostAsync(new Uri(url, "/dialog/oauth"), new FormUrlEncodedContent(fields)).Result;
            return answer.Headers.Location;
        }
    }

    /// <summary>The login address the manager puts in its window.</summary>
    public static Uri LoginUrlOf(FacebookManager manager)
    {
        return (Uri)typeof(FacebookManager).GetMethod("GetLoginUrl", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(manager, null);
    }
}
