namespace FenreTix.Classes.Web
{

    using System;
    using System.Collections.Generic;
    using System.Text.RegularExpressions;

    public static class MITEBEX_LinkFinder
    {

        #region Static Fields

        private static Regex _m1RE = new Regex("(<a.*?>.*?</a>)", RegexOptions.Singleline);
        private static Regex _m2RE = new Regex("href=\\\"(.*?)\\\"", RegexOptions.Singleline);
        private static Regex _m3RE = new Regex("\\s*<.*?>\\s*", RegexOptions.Singleline);

        #endregion

        #region Methods

        public static List<LinkItem> Find(string file)
        {
            List<LinkItem> list = new List<LinkItem>();

            MatchCollection mc = _m1RE.Matches(file);

            foreach (Match m in mc)
            {
                string value = m.Groups[1].Value;
                LinkItem newLinkItem = new LinkItem();

                var m2 = _m2RE.Match(value);
                if (m2.Success)
                {
                    newLinkItem.Href = m2.Groups[1].Value;
                }

                string text3 = _m3RE.Replace(value, string.Empty);
                newLinkItem.Text = text3;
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
            return Href + "\n\t" + Text;
        }
    }

}
