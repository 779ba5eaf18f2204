#region Using directives

using System;
using System.Collections.Generic;
using System.IO;
using System.Web;
using System.Web.Configuration;
using System.Web.Security;
using System.Xml;

using log4net;

using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Data;
using FenreTix.Classes.DesignPatterns.Adapter;

#endregion

namespace FenreTix.Classes.Security
{
    /// <summary>
    /// Classe di utility per manipolare le regole di autenticazione contenute nel file (se esiste) web.config
    /// </summary>
    public sealed class MITEBEX_WebFolderAuthorizationRulesManager : MITEBEX_IWebFolderAuthorizationRulesManager
    {
        #region Costruttori.

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_WebFolderAuthorizationRulesManager));

        /// <summary>
        /// Inizializza l'oggetto alle propriete indicate. 
        /// E' presente il basepath, ovvero il percorso assoluto che indica da dove comincia il percorso relativo per questo folder.
        /// </summary>
        /// <param name="folderPath">Percorso del folder gestito</param>
        /// <param name="rp">E' il provider dei ruoli all'interno della web application</param>
        /// <param name="mp">E' il provider del registro degli utenti all'interno della web application</param>
        public MITEBEX_WebFolderAuthorizationRulesManager(String folderPath, String basePath, String baseUrl, RoleProvider rp, MembershipProvider mp)
        {
            this._folder = new DirectoryInfo(folderPath);
            this._basePath = basePath;
            this._baseUrl = baseUrl;
            if (mp == null)
            {
                throw new MITEBEX_ArgumentNullException(172, "mp", "Cannot use a null MembershipProvider object");
            }
            this._membershipProvider = mp;
            if (rp == null)
            {
                throw new MITEBEX_ArgumentNullException(173, "rp", "Cannot use a null RoleProvider object");
            }
            this._rolesProvider = rp;
        }

        /// <summary>
        /// Inizializza l'oggetto alle propriete indicate. 
        /// E' presente il basepath, ovvero il percorso assoluto che indica da dove comincia il percorso relativo per questo folder.
        /// </summary>
        /// <param name="rp">E' il provider dei ruoli all'interno della web application</param>
        /// <param name="mp">E' il provider del registro degli utenti all'interno della web application</param>
        public MITEBEX_WebFolderAuthorizationRulesManager(FileSystemInfo f, String basePath, String baseUrl, RoleProvider rp, MembershipProvider mp)
        {
            if (f == null)
            {
                throw new MITEBEX_ArgumentNullException(174, "f", "Cannot use a null DirectoryInfo object");
            }
            this._folder = new DirectoryInfo(f.FullName);
            this._basePath = basePath;
            this._baseUrl = baseUrl;
            if (mp == null)
            {
                throw new MITEBEX_ArgumentNullException(175, "mp", "Cannot use a null MembershipProvider object");
            }
            this._membershipProvider = mp;
            if (rp == null)
            {
                throw new MITEBEX_ArgumentNullException(176, "rp", "Cannot use a null RoleProvider object");
            }
            this._rolesProvider = rp;
        }

        #endregion

        #region Proprietà

        /// <summary>
        /// Riferimento a RoleProvider corrente
        /// </summary>
        public RoleProvider RolesProviderInUse
        {
            get { return this._rolesProvider; }
        }

        /// <summary>
        /// Riferimento a MembershipProvider corrente
        /// </summary>
        public MembershipProvider MembershipProviderInUse
        {
            get { return this._membershipProvider; }
        }

        /// <summary>
        /// Nome del file di configurazione che viene gestito.
        /// </summary>
        public string FileName
        {
            get
            {
                return this.GetWebConfigurationFileName();
            }
        }

        /// <summary>
        /// Nome del folder gestito
        /// </summary>
        public string FolderPath
        {
            get { return this._folder.FullName; }
        }

        private readonly string _basePath = String.Empty;

        /// <summary>
        /// Il percorso assoluto relativo a questo folder.
        /// </summary>
        public string BasePath
        {
            get { return this._basePath; }
        }

        private readonly string _baseUrl = String.Empty;

        /// <summary>
        /// Il percorso assoluto relativo al BasePath.
        /// </summary>
        public string BaseUrl
        {
            get { return this._baseUrl; }
        }
        #endregion

        #region Metodi
        /// <summary>
        /// Recupera nella forma più generica possibile il documento contenente le regole di autorizzazione per la web application in questo il folder.<br/>
        /// </summary>
        public XmlDocument GetAuthorizationRulesXmlDocument()
        {
            this.EnsureWebConfigurationDescriptor();
            return MITEBEX_UtilsXml.GetDomFromFile(this.FileName);
        }

        /// <summary>
        /// Imposta nella forma più generica possibile il documento contenente le regole di autorizzazione per la web application in questo il folder.<br/>
        /// </summary>
        public void SetAuthorizationRulesXmlDocument(XmlDocument xmlDom)
        {
            this.EnsureWebConfigurationDescriptor();
            if (xmlDom == null)
            {
                throw new MITEBEX_ArgumentNullException(177, "xmlDom", "Cannot set the authorization rules using a null xml document");
            }
            xmlDom.Save(this.FileName);
        }


        /// <summary>
        /// Recupera l'elenco delle regole di autorizzazione per la web application in questo il folder.<br/>
        /// </summary>
        public AuthorizationRule[] GetAuthorizationRules()
        {
            try
            {
                this.EnsureWebConfigurationDescriptor();

                XmlDocument xmlConfigDom = this.GetWebConfiguration();
                XmlNode authorizationNode = MITEBEX_SecurityUtils.GetAuthorizationNode(xmlConfigDom, true);

                List<AuthorizationRule> reply = new List<AuthorizationRule>();
                foreach (XmlNode rulesNode in authorizationNode.ChildNodes)
                {
                    if (rulesNode.NodeType != XmlNodeType.Element || (rulesNode.Name != "allow" && rulesNode.Name != "deny")) continue;
                    AuthorizationRule tempRule;
                    tempRule = new AuthorizationRule((rulesNode.Name == "allow") ? AuthorizationRuleAction.Allow : AuthorizationRuleAction.Deny);

                    XmlAttribute usersNode = rulesNode.Attributes["users"];
                    if (usersNode != null)
                    {
                        if (MITEBEX_Utils.HasReadableContent(usersNode.InnerText))
                        {
                            List<String> users = MITEBEX_Utils.FromCSVToStringList(usersNode.InnerText, new string[] { "," }, StringSplitOptions.RemoveEmptyEntries, String.Empty);
                            if (users != null)
                            {
                                if (users.Count > 0)
                                {
                                    foreach (string username in users)
                                    {
                                        tempRule.Users.Add(username);
                                    }
                                }
                            }
                        }
                    }

                    XmlAttribute rolesNode = rulesNode.Attributes["roles"];
                    if (rolesNode != null)
                    {
                        if (MITEBEX_Utils.HasReadableContent(rolesNode.InnerText))
                        {
                            List<String> roles = MITEBEX_Utils.FromCSVToStringList(rolesNode.InnerText, new string[] { "," }, StringSplitOptions.RemoveEmptyEntries, String.Empty);
                            if (roles != null)
                            {
                                if (roles.Count > 0)
                                {
                                    foreach (string role in roles)
                                    {
                                        tempRule.Roles.Add(role);
                                    }
                                }
                            }
                        }
                    }

                    reply.Add(tempRule);
                }
                return reply.ToArray();
            }
            catch (Exception e)
            {
                throw new MITEBEX_Exception(178, "Unable to get the authorization rules for the current folder " + this._folder.FullName, e);
            }
        }

        /// <summary>
        /// Imposta le regole di autorizzazione per la web application in questo folder.<br/>
        /// </summary>
        public void SetAuthorizationRules(AuthorizationRule[] rules)
        {
            try
            {
                FileInfo file = this.EnsureWebConfigurationDescriptor();
                if (rules == null)
                {
                    throw new MITEBEX_ArgumentNullException(179, "rules", "Cannot use a null rules reference");
                }
                XmlDocument xmlConfigDom = this.GetWebConfiguration();
                MITEBEX_SecurityUtils.SetAuthorizationRules(rules, xmlConfigDom);
                xmlConfigDom.Save(file.FullName);
            }
            catch (Exception e)
            {
                throw new MITEBEX_Exception(180, "Unable to set the new authorization rules for the current folder " + this._folder.FullName, e);
            }
        }

        /// <summary>
        /// Recupera il nome del file di configurazione da analizzare/utilizzare.
        /// </summary>
        public string GetWebConfigurationFileName()
        {
            String reply = Path.Combine(this._folder.FullName, "web.config");
            return reply;
        }

        /// <summary>
        /// Verifica l'esistenza del file di configurazione altrimenti lo crea con le informazioni di base.
        /// </summary>
        public FileInfo EnsureWebConfigurationDescriptor()
        {
            string file = this.FileName;

            FileInfo reply;
            reply = new FileInfo(file);
            if (!reply.Directory.Exists)
            {
                reply.Directory.Create();
            }
            if (!reply.Exists)
            {
                //Se non esiste viene creato con le informazioni minime.

                StreamWriter stream = File.CreateText(file);
                string defaultWebConfigurationDescriptor = @"<?xml version=""1.0""?><configuration><system.web><authorization><allow users=""*""/></authorization></system.web></configuration>";
                stream.Write(defaultWebConfigurationDescriptor);
                stream.Close();
            }
            return reply;
        }

        #region Gestione delle autorizzazioni per i singoli utenti.

        /// <summary>
        /// Recupera tutte le autorizzazioni per tutti gli utenti presenti nell'ambito in cui opera questa istanza.<br/>
        /// Vengono inoltre restituite anche le autorizzazioni per "?" e "*" e questo nella prima e seconda posizione.<br/>
        /// </summary>
        public DataSet GetAllUsersAuthorizationsDataSet()
        {
            int totalRecords;
            MembershipUserCollection allUsers;
            allUsers = this._membershipProvider.GetAllUsers(0, Int32.MaxValue, out totalRecords);

            MITEBEX_Authorization[] userRecords = new MITEBEX_Authorization[totalRecords + 2];
            userRecords[0] = new MITEBEX_Authorization("?", this.GetUserAuthorization("?"));
            userRecords[1] = new MITEBEX_Authorization("*", this.GetUserAuthorization("*"));
            int index = 2; //Per compensare i due dati aggiunti "speciali".
            foreach (MembershipUser user in allUsers)
            {
                userRecords[index] = new MITEBEX_Authorization(user.UserName, this.GetUserAuthorization(user.UserName));
                index++;
            }

            MITEBEX_DataAdapter adapter = new MITEBEX_DataAdapter();
            DataSet reply = adapter.GetDataSet(userRecords);
            return reply;
        }

        /// <summary>
        /// Imposta l'autorizzazione per un utente specificato.<br/>
        /// </summary>
        public void SetUserAuthorization(string username, bool isAllowed, bool isDenied, bool isUnspecified)
        {
            if (String.IsNullOrEmpty(username))
            {
                throw new MITEBEX_ArgumentException(181, "Cannot set the authorization of an empty username", "username");
            }

            if (MITEBEX_Utils.CountTrueValues(isAllowed, isDenied, isUnspecified) != 1)
            {
                throw new MITEBEX_InvalidOperationException(182, String.Format("Only one boolean flags can be true ! Requested set was: IsAllowed={0}, isDenied={1}, isUnspecified={2}", isAllowed, isDenied, isUnspecified));
            }

            if (isAllowed) this.SetUserAuthorization(username, MITEBEX_AuthorizationAction.Allow);
            if (isDenied) this.SetUserAuthorization(username, MITEBEX_AuthorizationAction.Deny);
            if (isUnspecified) this.SetUserAuthorization(username, MITEBEX_AuthorizationAction.Unspecified);

        }

        /// <summary>
        /// Imposta l'autorizzazione per un utente specificato in un valore di un enumerativo.<br/>
        /// </summary>
        public void SetUserAuthorization(string username, MITEBEX_AuthorizationAction authorizationAction)
        {
            if (String.IsNullOrEmpty(username))
            {
                throw new MITEBEX_ArgumentException(183, "Cannot set the authorization of an empty username", "username");
            }

            AuthorizationRule[] rules = this.GetAuthorizationRules();
            List<AuthorizationRule> tempList = RemoveUserAction(username, rules);

            if ((authorizationAction == MITEBEX_AuthorizationAction.Allow) || (authorizationAction == MITEBEX_AuthorizationAction.Deny))
            {
                AuthorizationRuleAction action = (authorizationAction == MITEBEX_AuthorizationAction.Allow) ? AuthorizationRuleAction.Allow : AuthorizationRuleAction.Deny;
                AuthorizationRule userAction = new AuthorizationRule(action);
                userAction.Users.Add(username);
                tempList.Insert(0, userAction);
            }

            this.SetAuthorizationRules(tempList.ToArray());
        }

        /// <summary>
        /// Recupera l'enumerativo indicante il tipo di autorizzazione di un utente specificato.<br/>
        /// </summary>
        public MITEBEX_AuthorizationAction GetUserAuthorization(string username)
        {
            if (String.IsNullOrEmpty(username))
            {
                throw new MITEBEX_ArgumentException(184, "Cannot get the authorization of an empty username", "username");
            }

            AuthorizationRule[] rules = this.GetAuthorizationRules();
            foreach (AuthorizationRule r in rules)
            {
                int indexof = r.Users.IndexOf(username);
                if (indexof >= 0)
                {
                    return (r.Action == AuthorizationRuleAction.Allow) ? MITEBEX_AuthorizationAction.Allow : MITEBEX_AuthorizationAction.Deny;
                }
            }

            return MITEBEX_AuthorizationAction.Unspecified;

        }

        /// <summary>
        /// Indica se un utente specificato è autorizzato.<br/>
        /// </summary>
        public bool IsUserAllowed(string username)
        {
            if (String.IsNullOrEmpty(username))
            {
                throw new MITEBEX_ArgumentException(185, "Cannot get the authorization of an empty username", "username");
            }

            return this.GetUserAuthorization(username) == MITEBEX_AuthorizationAction.Allow;
        }

        /// <summary>
        /// Indica se un utente specificato è negato l'accesso.<br/>
        /// </summary>
        public bool IsUserDenied(string username)
        {
            if (String.IsNullOrEmpty(username))
            {
                throw new MITEBEX_ArgumentException(186, "Cannot get the authorization of an empty username", "username");
            }

            return this.GetUserAuthorization(username) == MITEBEX_AuthorizationAction.Deny;
        }

        /// <summary>
        /// Indica se un utente specificato è di autorizzazione non specificata.<br/>
        /// </summary>
        public bool IsUserUnspecified(string username)
        {
            if (String.IsNullOrEmpty(username))
            {
                throw new MITEBEX_ArgumentException(187, "Cannot get the authorization of an empty username", "username");
            }

            return this.GetUserAuthorization(username) == MITEBEX_AuthorizationAction.Unspecified;
        }

        /// <summary>
        /// Sottoprocedura per rimuovere qualsiasi riferimento ad un username in una lista di autorizzazioni.<br/>
        /// </summary>
        private static List<AuthorizationRule> RemoveUserAction(string username, IEnumerable<AuthorizationRule> originalRules)
        {
            if (String.IsNullOrEmpty(username))
            {
                throw new MITEBEX_ArgumentException(188, "Cannot remove the authorization of an empty username", "username");
            }
            if (originalRules == null)
            {
                throw new MITEBEX_ArgumentNullException(189, "originalRules", String.Format("Cannot remove the authorization of the username {0} from a null rules list", username));
            }
            List<AuthorizationRule> reply = new List<AuthorizationRule>();
            foreach (AuthorizationRule r in originalRules)
            {
                int indexof = r.Users.IndexOf(username);
                if (indexof >= 0)
                {
                    if (r.Users.Count > 1 || r.Roles.Count > 0)
                    {
                        r.Users.Remove(username);
                        reply.Add(r);
                    }
                }
                else
                {
                    reply.Add(r);
                }
            }
            return reply;
        }

        #endregion

        #region Gestione delle autorizzazioni per i singoli ruoli.

        /// <summary>
        /// Recupera tutte le autorizzazioni per tutti i ruoli presenti nell'ambito in cui opera questa istanza.<br/>
        /// </summary>
        public DataSet GetAllRolesAuthorizationsDataSet()
        {
            string[] roles = this._rolesProvider.GetAllRoles();

            MITEBEX_Authorization[] rolesRecords = new MITEBEX_Authorization[roles.Length];
            int index = 0;
            foreach (string role in roles)
            {
                rolesRecords[index] = new MITEBEX_Authorization(role, this.GetRoleAuthorization(role));
                index++;
            }

            MITEBEX_DataAdapter adapter = new MITEBEX_DataAdapter();
            DataSet reply = adapter.GetDataSet(rolesRecords);
            return reply;
        }

        /// <summary>
        /// Imposta l'autorizzazione per un ruolo specificato.<br/>
        /// </summary>
        public void SetRoleAuthorization(string role, bool isAllowed, bool isDenied, bool isUnspecified)
        {
            if (String.IsNullOrEmpty(role))
            {
                throw new MITEBEX_ArgumentException(190, "Cannot set the authorization of an empty role", "role");
            }

            if (MITEBEX_Utils.CountTrueValues(isAllowed, isDenied, isUnspecified) != 1)
            {
                throw new MITEBEX_InvalidOperationException(191, String.Format("Only one boolean flags can be true ! Requested set was: IsAllowed={0}, isDenied={1}, isUnspecified={2}", isAllowed, isDenied, isUnspecified));
            }

            if (isAllowed) this.SetRoleAuthorization(role, MITEBEX_AuthorizationAction.Allow);
            if (isDenied) this.SetRoleAuthorization(role, MITEBEX_AuthorizationAction.Deny);
            if (isUnspecified) this.SetRoleAuthorization(role, MITEBEX_AuthorizationAction.Unspecified);

        }

        /// <summary>
        /// Imposta l'autorizzazione per un ruolo specificato in un valore di un enumerativo.<br/>
        /// </summary>
        public void SetRoleAuthorization(string role, MITEBEX_AuthorizationAction authorizationAction)
        {
            if (String.IsNullOrEmpty(role))
            {
                throw new MITEBEX_ArgumentException(192, "Cannot set the authorization of an empty role", "role");
            }

            AuthorizationRule[] rules = this.GetAuthorizationRules();
            List<AuthorizationRule> tempList = RemoveRoleAction(role, rules);

            if ((authorizationAction == MITEBEX_AuthorizationAction.Allow) || (authorizationAction == MITEBEX_AuthorizationAction.Deny))
            {
                AuthorizationRuleAction action = (authorizationAction == MITEBEX_AuthorizationAction.Allow) ? AuthorizationRuleAction.Allow : AuthorizationRuleAction.Deny;
                AuthorizationRule userAction = new AuthorizationRule(action);
                userAction.Roles.Add(role);
                tempList.Insert(0, userAction);
            }

            this.SetAuthorizationRules(tempList.ToArray());
        }

        /// <summary>
        /// Recupera l'enumerativo indicante il tipo di autorizzazione di un ruolo specificato.<br/>
        /// </summary>
        public MITEBEX_AuthorizationAction GetRoleAuthorization(string role)
        {
            if (String.IsNullOrEmpty(role))
            {
                throw new MITEBEX_ArgumentException(193, "Cannot get the authorization of an empty role", "role");
            }

            AuthorizationRule[] rules = this.GetAuthorizationRules();
            foreach (AuthorizationRule r in rules)
            {
                int indexof = r.Roles.IndexOf(role);
                if (indexof >= 0)
                {
                    return (r.Action == AuthorizationRuleAction.Allow) ? MITEBEX_AuthorizationAction.Allow : MITEBEX_AuthorizationAction.Deny;
                }
            }

            return MITEBEX_AuthorizationAction.Unspecified;

        }

        /// <summary>
        /// Indica se un ruolo specificato è autorizzato.<br/>
        /// </summary>
        public bool IsRoleAllowed(string role)
        {
            if (String.IsNullOrEmpty(role))
            {
                throw new MITEBEX_ArgumentException(194, "Cannot get the authorization of an empty role", "role");
            }

            return this.GetRoleAuthorization(role) == MITEBEX_AuthorizationAction.Allow;
        }

        /// <summary>
        /// Indica se un ruolo specificato è negato l'accesso.<br/>
        /// </summary>
        public bool IsRoleDenied(string role)
        {
            if (String.IsNullOrEmpty(role))
            {
                throw new MITEBEX_ArgumentException(195, "Cannot get the authorization of an empty role", "role");
            }

            return this.GetRoleAuthorization(role) == MITEBEX_AuthorizationAction.Deny;
        }

        /// <summary>
        /// Indica se un ruolo specificato è di autorizzazione non specificata.<br/>
        /// </summary>
        public bool IsRoleUnspecified(string role)
        {
            if (String.IsNullOrEmpty(role))
            {
                throw new MITEBEX_ArgumentException(196, "Cannot get the authorization of an empty role", "role");
            }

            return this.GetRoleAuthorization(role) == MITEBEX_AuthorizationAction.Unspecified;
        }

        /// <summary>
        /// Sottoprocedura per rimuovere qualsiasi riferimento ad un ruolo in una lista di autorizzazioni.<br/>
        /// </summary>
        private static List<AuthorizationRule> RemoveRoleAction(string role, IEnumerable<AuthorizationRule> originalRules)
        {
            if (String.IsNullOrEmpty(role))
            {
                throw new MITEBEX_ArgumentException(199, "Cannot remove the authorization of an empty role", "role");
            }

            if (originalRules == null)
            {
                throw new MITEBEX_ArgumentNullException(200, "originalRules", String.Format("Cannot remove the authorization of the role {0} from a null rules list", role));
            }

            List<AuthorizationRule> reply = new List<AuthorizationRule>();
            foreach (AuthorizationRule r in originalRules)
            {
                int indexof = r.Roles.IndexOf(role);
                if (indexof >= 0)
                {
                    if (r.Roles.Count > 1 || r.Users.Count > 0)
                    {
                        r.Roles.Remove(role);
                        reply.Add(r);
                    }
                }
                else
                {
                    reply.Add(r);
                }
            }
            return reply;
        }
        #endregion
        #endregion

        #region Metodi privati
        /// <summary>
        /// getWebConfiguration; recupera il file di configurazione del web site corrente ed in particolar modo riguardo le autorizzazioni
        /// Eccezioni della procedura: MITEBEX_Exception
        ///</summary>
        private XmlDocument GetWebConfiguration()
        {
            FileInfo fi = null;
            try
            {
                fi = this.EnsureWebConfigurationDescriptor();

                XmlDocument reply = new XmlDocument();
                reply.XmlResolver = null;

                reply.Load(fi.FullName);
                return reply;
            }
            catch (Exception e)
            {
                string msg = string.Format("Unable to get the web configuration file.\r\nPhysical path: '{0}';\r\nFolder: '{1}'; BasePath: '{2}';", fi, this._folder.FullName, this.BasePath);
                _log.Error(msg, e);
                throw new MITEBEX_Exception(202, msg, e);
            }
        }

        #endregion

        #region Campi privati

        private readonly RoleProvider _rolesProvider;
        private readonly MembershipProvider _membershipProvider;
        private readonly DirectoryInfo _folder;

        #endregion
    }
}
