using System;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using FenreTix.Classes.Bookmarks;
using FenreTix.Classes.Controls;
using Xunit;

/// <summary>The library's controls on their own, outside a page.</summary>
public class ControlsTests
{
    [Fact]
    public void CultureSelectorGivesBackItsCultureNamesAndNoCultureWhenNoneIsSelected()
    {
        var selector = new MITEBEX_CultureSelector();
        Assert.Null(selector.SelectedCulture);

        selector.CultureNames = new[] { "it-IT", "en-US" };
        Assert.Equal(new[] { "it-IT", "en-US" }, selector.CultureNames);
        selector.CultureNames = selector.CultureNames;
        Assert.Equal(new[] { "it-IT", "en-US" }, selector.CultureNames);
    }

    [Fact]
    public void LabelRunsItsJavaScriptCodeAsWritten()
    {
        var label = new MITEBEX_Label { ID = "Help", TextBehaviour = MITEBEX_Label.MITEBEX_LabelTextBehaviour.JavaScriptCode, Text = "alert('Sala')" };
        var text = new StringWriter(CultureInfo.InvariantCulture);
        label.RenderControl(new System.Web.UI.HtmlTextWriter(text));

        string href = WebUtility.HtmlDecode(Regex.Match(text.ToString(), "href=\"([^\"]*)\"").Groups[1].Value);
        Assert.Equal("JavaScript:alert('Sala')", href);
    }

    private class BookmarkIcon : MITEBEX_WebBookmarkLinkIcon
    {
        public BookmarkIcon(MITEBEX_WebBookmark bookmark) : base(bookmark) { }
        public void RaiseLoad() { OnLoad(EventArgs.Empty); }
    }

    [Fact]
    public void BookmarkIconRaisesLoadAndKeepsAQuotedNameWhole()
    {
        var icon = new BookmarkIcon(new MITEBEX_WebBookmark { Name = "Menu \"Sala\"", Url = "http://example.org/menu", IconPath = "menu.png" });
        bool loaded = false;
        icon.Load += (s, e) => loaded = true;
        icon.RaiseLoad();
        Assert.True(loaded);

        var text = new StringWriter(CultureInfo.InvariantCulture);
        icon.RenderControl(new System.Web.UI.HtmlTextWriter(text));
        string alt = WebUtility.HtmlDecode(Regex.Match(text.ToString(), "alt=\"([^\"]*)\"").Groups[1].Value);
        Assert.Equal("Menu \"Sala\"", alt);
    }
}
