/*
 * Extracts hyperlinks from an HTML string with regular expressions: each <a ...>...</a> span
 * becomes a LinkItem holding its double-quoted href value and the anchor's text with all tags
 * removed.
 */
namespace FenreTix.Classes.Web
{

    using System;
    using System.Collections.Generic;
    using System.Text.RegularExpressions;

    public static class MITEBEX_LinkFinder
    {

        #region Static Fields

        /// <summary>
        /// Lazy quantifiers end each match at the first &lt;/a&gt;, and Singleline lets an anchor
        /// span line breaks.
        /// </summary>
        private static Regex _linkRE = new Regex("(<a.*?>.*?</a>)", RegexOptions.Singleline);
        private static Regex _hrefRE = new Regex("href=\\\"(.*?)\\\"", RegexOptions.Singleline);
        private static Regex _tagRE = new Regex("\\s*<.*?>\\s*", RegexOptions.Singleline);

        #endregion

        #region Methods

        public static List<LinkItem> Find(string file)
        {
            List<LinkItem> list = new List<LinkItem>();

            MatchCollection mc = _linkRE.Matches(file);

            foreach (Match m in mc)
            {
                string value = m.Groups[1].Value;
                LinkItem newLinkItem = new LinkItem();

                // Only double-quoted href values are recognised; otherwise Href stays null, but
                // the item is still added.
                var hrefMatch = _hrefRE.Match(value);
                if (hrefMatch.Success)
                {
                    newLinkItem.Href = hrefMatch.Groups[1].Value;
                }

                // For <a href="x.htm"> <b>Go</b> </a>, every tag and the whitespace around it is
                // stripped, leaving Text "Go" next to Href "x.htm".
                newLinkItem.Text = _tagRE.Replace(value, string.Empty);
                list.Add(newLinkItem);
            }
            return list;
        }
        #endregion

    }


    public struct LinkItem
    {
        public string Href;
        public string Text;
        public override string ToString()
        {
            // Puts Href and Text on separate lines, with the text indented by a tab.
            return Href + "\n\t" + Text;
        }
    }

}
