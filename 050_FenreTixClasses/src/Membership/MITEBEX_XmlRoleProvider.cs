using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration.Provider;
using System.IO;
using System.Linq;
using System.Web.Hosting;
using System.Web.Security;
using System.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Membership
{
    /// <summary>
    /// Role provider keeping its roles and their users in an xml file (setting "xmlFileName", default ~/App_Data/Roles.xml).
    /// </summary>
    public class MITEBEX_XmlRoleProvider : RoleProvider
    {
        private readonly object _lock = new object();
        private string _xmlFileName;
        private string _applicationName = "/";

        public string XmlFileName { get { return _xmlFileName; } }

        public override void Initialize(string name, NameValueCollection config)
        {
            if (config == null) config = new NameValueCollection();
            base.Initialize(MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(name, "MITEBEX_XmlRoleProvider"), config);
            _applicationName = MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(config["applicationName"], "/");
            string path = MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(config["xmlFileName"], "~/App_Data/Roles.xml");
            _xmlFileName = !path.StartsWith("~") ? Path.GetFullPath(path)
                : HostingEnvironment.IsHosted ? HostingEnvironment.MapPath(path)
                : Path.GetFullPath(path.TrimStart('~', '/', '\\'));
        }

        /// <summary>
        /// Role name -> user names, as stored.
        /// </summary>
        private SortedDictionary<string, List<string>> Load()
        {
            var roles = new SortedDictionary<string, List<string>>(StringComparer.OrdinalIgnoreCase);
            if (_xmlFileName == null || !File.Exists(_xmlFileName)) return roles;
            XmlDocument dom = new XmlDocument();
            dom.Load(_xmlFileName);
            foreach (XmlElement r in dom.DocumentElement.SelectNodes("role"))
                roles[r.GetAttribute("name")] = r.SelectNodes("user").Cast<XmlNode>().Select(u => u.InnerText).ToList();
            return roles;
        }

        private void Save(SortedDictionary<string, List<string>> roles)
        {
            XmlDocument dom = new XmlDocument();
            XmlElement root = dom.CreateElement("roles");
            dom.AppendChild(root);
            foreach (var role in roles)
            {
                XmlElement r = dom.CreateElement("role");
                r.SetAttribute("name", role.Key);
                foreach (string user in role.Value)
                    r.AppendChild(dom.CreateElement("user")).InnerText = user;
                root.AppendChild(r);
            }
            MITEBEX_Utils.EnsureFolderForFile(_xmlFileName);
            dom.Save(_xmlFileName);
        }

        private List<string> UsersOf(SortedDictionary<string, List<string>> roles, string roleName)
        {
            List<string> users;
            if (!roles.TryGetValue(roleName, out users))
                throw new ProviderException("The role '" + roleName + "' doesn't exist");
            return users;
        }

        public override string ApplicationName { get { return _applicationName; } set { _applicationName = value; } }

        public override void CreateRole(string roleName)
        {
            if (!MITEBEX_Utils.HasReadableContent(roleName)) throw new ProviderException("Cannot create a role with an empty name");
            lock (_lock)
            {
                var roles = Load();
                if (roles.ContainsKey(roleName)) throw new ProviderException("The role '" + roleName + "' already exists");
                roles[roleName] = new List<string>();
                Save(roles);
            }
        }

        public override bool DeleteRole(string roleName, bool throwOnPopulatedRole)
        {
            lock (_lock)
            {
                var roles = Load();
                List<string> users;
                if (!roles.TryGetValue(roleName, out users)) return false;
                if (throwOnPopulatedRole && users.Count > 0) throw new ProviderException("The role '" + roleName + "' has users");
                roles.Remove(roleName);
                Save(roles);
                return true;
            }
        }

        public override bool RoleExists(string roleName)
        {
            lock (_lock) return Load().ContainsKey(roleName ?? string.Empty);
        }

        public override string[] GetAllRoles()
        {
            lock (_lock) return Load().Keys.ToArray();
        }

        public override string[] GetRolesForUser(string username)
        {
            lock (_lock)
                return Load().Where(r => r.Value.Contains(username, StringComparer.OrdinalIgnoreCase)).Select(r => r.Key).ToArray();
        }

        public override string[] GetUsersInRole(string roleName)
        {
            lock (_lock) return UsersOf(Load(), roleName).ToArray();
        }

        public override bool IsUserInRole(string username, string roleName)
        {
            lock (_lock)
            {
                List<string> users;
                return Load().TryGetValue(roleName, out users) && users.Contains(username, StringComparer.OrdinalIgnoreCase);
            }
        }

        public override string[] FindUsersInRole(string roleName, string usernameToMatch)
        {
            lock (_lock)
                return UsersOf(Load(), roleName).Where(u => u.IndexOf(usernameToMatch ?? string.Empty, StringComparison.OrdinalIgnoreCase) >= 0).ToArray();
        }

        public override void AddUsersToRoles(string[] usernames, string[] roleNames)
        {
            lock (_lock)
            {
                var roles = Load();
                foreach (string roleName in roleNames)
                {
                    List<string> users = UsersOf(roles, roleName);
                    foreach (string user in usernames)
                        if (!users.Contains(user, StringComparer.OrdinalIgnoreCase)) users.Add(user);
                }
                Save(roles);
            }
        }

        public override void RemoveUsersFromRoles(string[] usernames, string[] roleNames)
        {
            lock (_lock)
            {
                var roles = Load();
                foreach (string roleName in roleNames)
                    UsersOf(roles, roleName).RemoveAll(u => usernames.Contains(u, StringComparer.OrdinalIgnoreCase));
                Save(roles);
            }
        }
    }
}
