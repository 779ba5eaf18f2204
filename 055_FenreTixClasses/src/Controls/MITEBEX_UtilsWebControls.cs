using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.HtmlControls;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// Helpers for pages and their control trees.
    /// </summary>
    public static class MITEBEX_UtilsWebControls
    {
        /// <summary>
        /// Browsers that ASP.NET does not recognise (WebKit: Safari, Chrome) get the uplevel
        /// rendering, so that menus and validators emit their client script for them too.
        /// </summary>
        public static void FixUserAgent(Page page, string userAgent)
        {
            if (page == null || String.IsNullOrEmpty(userAgent))
            {
                return;
            }
            if (userAgent.IndexOf("AppleWebKit", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                page.ClientTarget = "uplevel";
            }
        }

        /// <summary>
        /// All the controls of type T below the root, depth first.
        /// </summary>
        public static List<T> FindControlRecursive<T>(Control root) where T : Control
        {
            List<T> found = new List<T>();
            if (root == null)
            {
                return found;
            }
            foreach (Control c in root.Controls)
            {
                T t = c as T;
                if (t != null)
                {
                    found.Add(t);
                }
                found.AddRange(FindControlRecursive<T>(c));
            }
            return found;
        }

        /// <summary>
        /// Writes the common meta elements of the page; empty values are left out.
        /// </summary>
        public static void SetPageMetaData(HtmlHead header, string author, string copyright, string description, string keywords, string robots, string generator)
        {
            AddMeta(header, "name", "author", author);
            AddMeta(header, "name", "copyright", copyright);
            AddMeta(header, "name", "description", description);
            AddMeta(header, "name", "keywords", keywords);
            AddMeta(header, "name", "robots", robots);
            AddMeta(header, "name", "generator", generator);
        }

        /// <summary>
        /// Writes the Open Graph meta elements of the page; empty values are left out.
        /// </summary>
        public static void SetPageOpenGraphMetaData(HtmlHead header, string title, string type, string url, string image, string siteName,
                                                    string admins, string description, string appId,
                                                    string streetAddress, string locality, string region, string postalCode, string countryName,
                                                    string email, string phoneNumber, string faxNumber)
        {
            AddMeta(header, "property", "og:title", title);
            AddMeta(header, "property", "og:type", type);
            AddMeta(header, "property", "og:url", url);
            AddMeta(header, "property", "og:image", image);
            AddMeta(header, "property", "og:site_name", siteName);
            AddMeta(header, "property", "fb:admins", admins);
            AddMeta(header, "property", "og:description", description);
            AddMeta(header, "property", "fb:app_id", appId);
            AddMeta(header, "property", "og:street-address", streetAddress);
            AddMeta(header, "property", "og:locality", locality);
            AddMeta(header, "property", "og:region", region);
            AddMeta(header, "property", "og:postal-code", postalCode);
            AddMeta(header, "property", "og:country-name", countryName);
            AddMeta(header, "property", "og:email", email);
            AddMeta(header, "property", "og:phone_number", phoneNumber);
            AddMeta(header, "property", "og:fax_number", faxNumber);
        }

        private static void AddMeta(HtmlHead header, string keyAttribute, string key, string content)
        {
            if (header == null || String.IsNullOrEmpty(content))
            {
                return;
            }
            HtmlMeta meta = new HtmlMeta();
            meta.Attributes[keyAttribute] = key;
            meta.Content = content;
            header.Controls.Add(meta);
        }
    }
}
