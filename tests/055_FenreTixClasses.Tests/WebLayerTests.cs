using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using FenreTix.Classes.RelationalContents;
using Xunit;

public class WebLayerTests : IClassFixture<WebSite>
{
    private readonly WebSite _site;

    public WebLayerTests(WebSite site)
    {
        _site = site;
    }

    private static string Get(HttpClient browser, string path, out HttpResponseMessage response)
    {
        response = browser.GetAsync(path).Result;
        return response.Content.ReadAsStringAsync().Result;
    }

    [Fact]
    public void ExamplePageIsServedOnTheBasePageWithItsControlsScriptsAndModule()
    {
        HttpResponseMessage response;
        string html = Get(_site.NewBrowser(), "Default.aspx", out response);

        Assert.Equal(HttpStatusCode.OK, response.StatusCode);
        Assert.Contains(">Sala<", html);                       // the web system core behind the page
        Assert.Contains("Welcome", html);                       // a boxed control
        Assert.Contains("msnim:chat?contact=waiter@example.org", html);
        Assert.DoesNotContain("msnim:chat?contact=\"", html);   // the IM box without a user hides itself on load
        Assert.Contains("webBonesEnvironment.pageDebugMode=false;", html);
        Assert.Contains("MITEBEX_RealTimeClock_start();", html);
        Assert.True(response.Headers.Contains("TimeSpan"));     // the begin/end request module
        Assert.Contains("<!-- EndRequest (timespan=", html);

        // each embedded script the page names is served by WebResource.axd
        var scripts = Regex.Matches(html, "<script src=\"([^\"]*WebResource\\.axd[^\"]*)\"").Cast<Match>()
                           .Select(m => WebUtility.HtmlDecode(m.Groups[1].Value)).ToList();
        Assert.Equal(9, scripts.Count);
        var browser = _site.NewBrowser();
        string all = string.Concat(scripts.Select(s => browser.GetStringAsync(s).Result));
        Assert.Contains("function MITEBEX_RealTimeClock_start()", all);
        Assert.Contains("function UrlDownloader(url, callback)", all);
        Assert.Contains("function getCookie(name)", all);
    }

    [Fact]
    public void RepositoryHandlerServesOnceWhatThePageLeftThere()
    {
        var browser = _site.NewBrowser();
        HttpResponseMessage response;
        Get(browser, "Default.aspx", out response);

        string first = Get(browser, "repository.html?CodeString=greeting", out response);
        Assert.Equal("text/html", response.Content.Headers.ContentType.MediaType);
        Assert.Equal("<p>Hello from Sala</p>", first);

        // taken: the repository has no such item any more
        string second = Get(browser, "repository.html?CodeString=greeting", out response);
        Assert.Equal("text/plain", response.Content.Headers.ContentType.MediaType);
        Assert.Contains("'greeting'", second);
    }

    [Fact]
    public void BaseHandlerTakesTheCultureFromTheQueryAndKeepsItInTheSession()
    {
        var browser = _site.NewBrowser();
        HttpResponseMessage response;

        Assert.Equal("it-IT;?", Get(browser, "Culture.ashx", out response));
        Assert.Equal("en-US", Get(browser, "Culture.ashx?CultureName=en-US", out response).Split(';')[0]);
        Assert.Equal("en-US", Get(browser, "Culture.ashx", out response).Split(';')[0]);
        Assert.Equal("it-IT", Get(browser, "Culture.ashx?CultureName=Auto", out response).Split(';')[0]);
    }

    private static string Soap(HttpClient browser, string method, string body)
    {
        string envelope = "<?xml version=\"1.0\" encoding=\"utf-8\"?>"
            + "<soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>"
            + "<" + method + " xmlns=\"http://example.org/fenretix/\">" + body + "</" + method + ">"
            + "</soap:Body></soap:Envelope>";
        var request = new HttpRequestMessage(HttpMethod.Post, "Service.asmx");
        request.Content = new StringContent(envelope, Encoding.UTF8, "text/xml");
        request.Headers.Add("SOAPAction", "\"http://example.org/fenretix/" + method + "\"");
        var response = browser.SendAsync(request).Result;
        string xml = response.Content.ReadAsStringAsync().Result;
        var dom = new XmlDocument();
        dom.LoadXml(xml);
        var result = dom.GetElementsByTagName(method + "Response");
        Assert.True(result.Count == 1, xml);
        return result[0].InnerText;
    }

    [Fact]
    public void WebServiceLogsInAgainstTheSiteMembershipKnowsTheUserAndLogsOut()
    {
        var browser = _site.NewBrowser();

        Assert.Equal("status true", "status " + Soap(browser, "CheckServiceStatus", ""));
        Assert.Equal("anonymous false", "anonymous " + Soap(browser, "IsAuthenticated", ""));
        Assert.Equal("wrong password false", "wrong password " + Soap(browser, "Login", "<username>anna</username><password>wrong</password>"));
        Assert.Equal("still anonymous false", "still anonymous " + Soap(browser, "IsAuthenticated", ""));
        Assert.Equal("login true", "login " + Soap(browser, "Login", "<username>anna</username><password>pw1</password>"));
        Assert.Equal("known true", "known " + Soap(browser, "IsAuthenticated", ""));
        Soap(browser, "LogOut", "");
        Assert.Equal("logged out false", "logged out " + Soap(browser, "IsAuthenticated", ""));
    }

    [Fact]
    public void WebServiceLoginLastsTheFormsTimeoutOfTheSite()
    {
        var browser = _site.NewBrowser();
        Assert.Equal("login true", "login " + Soap(browser, "Login", "<username>anna</username><password>pw1</password>"));

        Assert.True(int.Parse(Soap(browser, "TicketMinutesLeft", "")) >= 20);   // forms timeout: 30 minutes
    }

    [Fact]
    public void WebServiceForgetsTheUserOfASessionWhoseTicketIsGone()
    {
        var cookies = new CookieContainer();
        var browser = new HttpClient(new HttpClientHandler { CookieContainer = cookies }) { BaseAddress = _site.BaseUrl };
        Assert.Equal("login true", "login " + Soap(browser, "Login", "<username>anna</username><password>pw1</password>"));
        Assert.Equal("known true", "known " + Soap(browser, "IsAuthenticated", ""));

        // the same session, without the forms ticket
        var sessionOnly = new CookieContainer();
        foreach (Cookie c in cookies.GetCookies(_site.BaseUrl))
            if (c.Name == "ASP.NET_SessionId") sessionOnly.Add(c);
        Assert.Equal(1, sessionOnly.Count);
        var sameSession = new HttpClient(new HttpClientHandler { CookieContainer = sessionOnly }) { BaseAddress = _site.BaseUrl };
        Assert.Equal("no ticket false", "no ticket " + Soap(sameSession, "IsAuthenticated", ""));
    }

    [Fact]
    public void RatingShowsItsPercentagesAgainAfterAPostBack()
    {
        var browser = _site.NewBrowser();
        HttpResponseMessage response;
        string first = Get(browser, "Rating.aspx", out response);
        Assert.Equal(2, Regex.Matches(first, ">50%<").Count);   // the first and the last of five stars

        var fields = Regex.Matches(first, "<input type=\"hidden\" name=\"([^\"]*)\" id=\"[^\"]*\" value=\"([^\"]*)\"").Cast<Match>()
            .Select(m => new KeyValuePair<string, string>(m.Groups[1].Value, WebUtility.HtmlDecode(m.Groups[2].Value))).ToList();
        fields.Add(new KeyValuePair<string, string>("Post", "Post"));
        response = browser.PostAsync("Rating.aspx", new FormUrlEncodedContent(fields)).Result;
        string html = response.Content.ReadAsStringAsync().Result;

        Assert.Equal(HttpStatusCode.OK, response.StatusCode);
        Assert.Equal(2, Regex.Matches(html, ">50%<").Count);
    }

    // Posts Postback.aspx back with the hidden fields of its last answer, as a click on the button.
    private static string PostBack(HttpClient browser, string html, string button)
    {
        var fields = Regex.Matches(html, "<input type=\"hidden\" name=\"([^\"]*)\" id=\"[^\"]*\" value=\"([^\"]*)\"").Cast<Match>()
            .Select(m => new System.Collections.Generic.KeyValuePair<string, string>(m.Groups[1].Value, WebUtility.HtmlDecode(m.Groups[2].Value)))
            .Concat(new[] { new System.Collections.Generic.KeyValuePair<string, string>(button, button) });
        var response = browser.PostAsync("Postback.aspx", new FormUrlEncodedContent(fields)).Result;
        string answer = response.Content.ReadAsStringAsync().Result;
        Assert.True(response.StatusCode == HttpStatusCode.OK, answer);
        return answer;
    }

    [Fact]
    public void DescriptionsSetOnTheFirstRequestStayAfterAPostBack()
    {
        var browser = _site.NewBrowser();
        HttpResponseMessage response;
        string html = PostBack(browser, Get(browser, "Postback.aspx", out response), "Post");

        Assert.Contains("Waiter name", html);
        Assert.Contains("Smoking area", html);
        Assert.Contains("Dining room", html);
        Assert.Contains("Free tables", html);
        Assert.Contains("Open orders", html);
    }

    [Fact]
    public void BoxFooterSetOnTheFirstRequestStaysAfterAPostBack()
    {
        var browser = _site.NewBrowser();
        HttpResponseMessage response;
        string first = Get(browser, "Postback.aspx", out response);
        Assert.Contains("Service included", first);

        string html = PostBack(browser, first, "Post");
        Assert.Contains("Service included", html);
    }

    [Fact]
    public void BookmarkLinkGivesTheCodeAndTitleWithReservedCharactersBackWhole()
    {
        var browser = _site.NewBrowser();
        HttpResponseMessage response;
        string html = Get(browser, "Bookmark.aspx?RCICode=" + Uri.EscapeDataString("T5&room=2"), out response);
        Assert.Contains("<span id=\"Code\">T5&room=2</span>", html);

        string href = WebUtility.HtmlDecode(Regex.Match(html, "<a id=\"Share\"[^>]* href=\"([^\"]*)\"").Groups[1].Value);
        var query = System.Web.HttpUtility.ParseQueryString(new Uri(_site.BaseUrl, href).Query);
        Assert.Equal("T5&room=2", query["RCICode"]);
        Assert.Equal("Sala & Bar", query["title"]);
        // the page address that is the whole link stays an address
        string here = WebUtility.HtmlDecode(Regex.Match(html, "<a id=\"Here\"[^>]* href=\"([^\"]*)\"").Groups[1].Value);
        Assert.StartsWith(_site.BaseUrl + "Bookmark.aspx?RCICode=", here);

        // the page the link leads to reads the code whole
        Assert.Contains("<span id=\"Code\">T5&room=2</span>", Get(browser, href, out response));
    }

    [Fact]
    public void FolderEditorShowsAFileAddedInAClickHandlerBesideTheOneItHas()
    {
        File.WriteAllText(Path.Combine(_site.Root, "App_Data", "menu.txt"), "Margherita 7.50");
        File.WriteAllText(Path.Combine(_site.Root, "App_Data", "drinks.txt"), "Chinotto 2.50");
        var browser = _site.NewBrowser();
        HttpResponseMessage response;
        string html = PostBack(browser, Get(browser, "Postback.aspx", out response), "AddMenu");
        Assert.Contains("Margherita 7.50", html);

        html = PostBack(browser, html, "AddDrinks");
        Assert.Contains("Margherita 7.50", html);
        Assert.Contains("Chinotto 2.50", html);
    }
}

public class NavigationMenuTests
{
    [Fact]
    public void MenuManagerFindsAPageByItsPathAndMovesItDown()
    {
        string file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".sitemap");
        File.WriteAllText(file, "<siteMap xmlns=\"http://schemas.microsoft.com/AspNet/SiteMap-File-1.0\">"
            + "<siteMapNode url=\"~/Default.aspx\" title=\"Home\"><siteMapNode url=\"~/Sala/Tavoli.aspx\" title=\"Tables\" />"
            + "<siteMapNode url=\"~/Sala/Conti.aspx\" title=\"Bills\" /></siteMapNode></siteMap>");
        var menu = new MITEBEX_NavigationMenuManager(file);

        Assert.Equal("Tables", menu.GetNodeByDataPath("/Sala/Tavoli.aspx").Attributes["title"].Value);
        Assert.True(menu.CanMoveDownMenuItem("/Sala/Tavoli.aspx"));
        menu.MoveDownMenuItem("/Sala/Tavoli.aspx");
        Assert.Equal("Bills", menu.GetNodeByDataPath("/Default.aspx").FirstChild.Attributes["title"].Value);
        Assert.False(menu.CanMoveDownMenuItem("/Sala/Tavoli.aspx"));
    }
}
