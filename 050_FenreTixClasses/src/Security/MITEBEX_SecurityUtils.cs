/*
 * Authorization helpers: one filters objects by asking each item to evaluate an identity, and the
 * rest read and rewrite the authorization section of a web.config loaded as an XmlDocument. The
 * two-argument SetAuthorizationRules finds or creates that section and passes it to the
 * three-argument overload. That overload replaces the section's contents with one allow or deny
 * element per rule. GetDefaultAuthorizationRules supplies a single allow rule for use when no
 * rules are given.
 */
using System;
using System.Collections.Generic;
using System.Web.Configuration;
using FenreTix.Classes.Utils;
using System.Xml;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Security
{
    public static class MITEBEX_SecurityUtils
    {
        public const string READ_OPERATION = "read";
        public const string WRITE_OPERATION = "write";

        public const string WEB_CONFIG_AUTHORIZATION_XPATH = @"/configuration/system.web/authorization";
        public const string WEB_CONFIG_FILE_NAME = @"web.config";

        /// <summary>
        /// Returns null for a null source; null items are skipped, and only items whose evaluation
        /// is Allow are kept, in their original order, in a new list.
        /// </summary>
        public static List<T> FilterByIdentityAuhorization<T>(IEnumerable<T> srcList, string mappingKey, MITEBEX_IIdentityProfile identity) 
            where T:MITEBEX_IdentityAuthorizationDrivenObject
        {
            if(srcList == null)
            {
                return null;
            }
            List<T> ret = new List<T>();
            foreach(T item in srcList)
            {
                if(item != null)
                {
                    if(item.EvaluateAuthorization(mappingKey, identity) == MITEBEX_AuthorizationAction.Allow)
                    {
                        ret.Add(item);
                    }
                }
            }
            return ret;
        }
        
        public static List<AuthorizationRule> GetDefaultAuthorizationRules()
        {
            List<AuthorizationRule> ret = new List<AuthorizationRule>();
            // In ASP.NET authorization, "*" means all users and "?" means anonymous users, so this
            // one rule admits everyone.
            AuthorizationRule defAuth = new AuthorizationRule(AuthorizationRuleAction.Allow);
            defAuth.Users.Add("*");
            defAuth.Users.Add("?");
            ret.Add(defAuth);
            return ret;
        }
        public static void SetAuthorizationRules(AuthorizationRule[] rules, XmlDocument webConfigDOM)
        {
            XmlNode node = GetAuthorizationNode(webConfigDOM, true);
            SetAuthorizationRules(rules, webConfigDOM, node);
        }
        /// <summary>
        /// With ensureExistence false, the result is null when the section is absent; with true,
        /// the missing path is built through MITEBEX_UtilsXml.CreateXPath.
        /// </summary>
        public static XmlNode GetAuthorizationNode(XmlDocument webConfigDOM, bool ensureExistence)
        {
            if(webConfigDOM == null)
            {
                throw new ArgumentNullException("webConfigDOM", "Cannot get the authorization node from a null DOM");
            }
            XmlNode ret = webConfigDOM.SelectSingleNode(WEB_CONFIG_AUTHORIZATION_XPATH);
            if(ensureExistence && ret == null)
            {
                ret = MITEBEX_UtilsXml.CreateXPath(webConfigDOM, WEB_CONFIG_AUTHORIZATION_XPATH);
            }
            return ret;
        }
        public static void SetAuthorizationRules(AuthorizationRule[] rules, XmlDocument webConfigDOM, XmlNode authorizationNode)
        {
            // RemoveAll drops the node's existing children and attributes, so the written rules
            // fully replace any earlier ones, in the array's order.
            authorizationNode.RemoveAll();
            XmlNode cur;
            XmlAttribute attr;
            foreach(AuthorizationRule ar in rules)
            {
                // Any action other than Allow is written as a deny element.
                cur = webConfigDOM.CreateElement(ar.Action == AuthorizationRuleAction.Allow ? "allow" : "deny");
                // The attribute is left out when there are no users; otherwise the names are
                // joined by MITEBEX_Utils.GetCSV with a comma separator. Roles below follow the
                // same rule.
                if(ar.Users != null && ar.Users.Count > 0)
                {
                    attr = webConfigDOM.CreateAttribute(@"users");
                    attr.InnerText = MITEBEX_Utils.GetCSV((System.Collections.IEnumerable)ar.Users, ",").ToString();
                    cur.Attributes.Append(attr);
                }
                
                if(ar.Roles != null && ar.Roles.Count > 0)
                {
                    attr = webConfigDOM.CreateAttribute(@"roles");
                    attr.InnerText = MITEBEX_Utils.GetCSV((System.Collections.IEnumerable)ar.Roles, ",").ToString();
                    cur.Attributes.Append(attr);
                }
                authorizationNode.AppendChild(cur);
            }
        }
    }
}
