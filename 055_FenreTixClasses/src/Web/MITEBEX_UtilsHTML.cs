using System;
using System.Web;

namespace FenreTix.Classes.Web
{
    /// <summary>
    /// Helpers that write small pieces of (X)HTML.
    /// </summary>
    public static class MITEBEX_UtilsHTML
    {
        private const string _aboutBlank = "about:blank";

        /// <summary>
        /// Encodes the text for XHTML and turns its line breaks into br elements.
        /// </summary>
        public static string XHTMLEncode(string text)
        {
            return XHTMLEncode(text, true);
        }

        /// <summary>
        /// Encodes the text for XHTML; with convertBreakLines each line break becomes a br element.
        /// </summary>
        public static string XHTMLEncode(string text, bool convertBreakLines)
        {
            string encoded = HttpUtility.HtmlEncode(text ?? string.Empty);
            if (convertBreakLines)
            {
                encoded = encoded.Replace("\r\n", "\n").Replace('\r', '\n').Replace("\n", "<br />");
            }
            return encoded;
        }

        /// <summary>
        /// An anchor to the url, showing the url itself.
        /// </summary>
        public static string GetLink(string url)
        {
            return GetLink(url, url, null, null, null);
        }

        /// <summary>
        /// An anchor to the url showing the text; target, css class and title are written when given.
        /// </summary>
        public static string GetLink(string url, string text, string target, string cssClass, string title)
        {
            string link = "<a href=\"" + HttpUtility.HtmlAttributeEncode(url ?? string.Empty) + "\"";
            if (!String.IsNullOrEmpty(target))
            {
                link += " target=\"" + HttpUtility.HtmlAttributeEncode(target) + "\"";
            }
            if (!String.IsNullOrEmpty(cssClass))
            {
                link += " class=\"" + HttpUtility.HtmlAttributeEncode(cssClass) + "\"";
            }
            if (!String.IsNullOrEmpty(title))
            {
                link += " title=\"" + HttpUtility.HtmlAttributeEncode(title) + "\"";
            }
            return link + ">" + text + "</a>";
        }

        /// <summary>
        /// True when the address is the empty page about:blank.
        /// </summary>
        public static bool isAboutBlank(string uri)
        {
            return uri != null && String.Equals(uri.Trim(), _aboutBlank, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// True when the text is neither null nor empty.
        /// </summary>
        public static bool NotNullNotEmpty(this string text)
        {
            return !String.IsNullOrEmpty(text);
        }
    }
}
