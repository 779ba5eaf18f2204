using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration.Provider;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Web.Hosting;
using System.Web.Security;
using System.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Membership
{
    /// <summary>
    /// A user as the xml membership provider keeps it.
    /// </summary>
    public class MITEBEX_XmlUser
    {
        public string UserName { get; set; }
        public string PasswordHash { get; set; }
        public string Email { get; set; }
        public string Comment { get; set; }
        public string AuthCode { get; set; }
        public bool EmailConfirmed { get; set; }
        public bool IsApproved { get; set; }
        public DateTime CreationDate { get; set; }
        public DateTime LastLoginDate { get; set; }

        public MembershipUser ToMembershipUser(string providerName)
        {
            return new MembershipUser(providerName, UserName, UserName, Email, null, Comment, IsApproved, false,
                CreationDate, LastLoginDate, LastLoginDate, CreationDate, DateTime.MinValue);
        }
    }

    /// <summary>
    /// Membership provider keeping its users in an xml file (setting "xmlFileName", default ~/App_Data/Users.xml).
    /// </summary>
    public class MITEBEX_XmlMembershipProvider : MembershipProvider
    {
        private readonly object _lock = new object();
        private string _xmlFileName;
        private string _applicationName = "/";

        public string XmlFileName { get { return _xmlFileName; } }

        public override void Initialize(string name, NameValueCollection config)
        {
            if (config == null) config = new NameValueCollection();
            base.Initialize(MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(name, "MITEBEX_XmlMembershipProvider"), config);
            _applicationName = MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(config["applicationName"], "/");
            string path = MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(config["xmlFileName"], "~/App_Data/Users.xml");
            _xmlFileName = !path.StartsWith("~") ? Path.GetFullPath(path)
                : HostingEnvironment.IsHosted ? HostingEnvironment.MapPath(path)
                : Path.GetFullPath(path.TrimStart('~', '/', '\\'));
        }

        #region storage

        private List<MITEBEX_XmlUser> Load()
        {
            List<MITEBEX_XmlUser> users = new List<MITEBEX_XmlUser>();
            if (_xmlFileName == null || !File.Exists(_xmlFileName)) return users;
            XmlDocument dom = new XmlDocument();
            dom.Load(_xmlFileName);
            foreach (XmlElement u in dom.DocumentElement.SelectNodes("user"))
            {
                users.Add(new MITEBEX_XmlUser
                {
                    UserName = u.GetAttribute("userName"),
                    PasswordHash = u.GetAttribute("password"),
                    Email = u.GetAttribute("email"),
                    Comment = u.GetAttribute("comment"),
                    AuthCode = u.GetAttribute("authCode"),
                    EmailConfirmed = MITEBEX_Utils.SafeCastToBool(u.GetAttribute("emailConfirmed"), false),
                    IsApproved = MITEBEX_Utils.SafeCastToBool(u.GetAttribute("isApproved"), true),
                    CreationDate = new DateTime(MITEBEX_Utils.SafeCastToLong(u.GetAttribute("creationDate"), 0)),
                    LastLoginDate = new DateTime(MITEBEX_Utils.SafeCastToLong(u.GetAttribute("lastLoginDate"), 0))
                });
            }
            return users;
        }

        private void Save(List<MITEBEX_XmlUser> users)
        {
            XmlDocument dom = new XmlDocument();
            XmlElement root = dom.CreateElement("users");
            dom.AppendChild(root);
            foreach (MITEBEX_XmlUser user in users)
            {
                XmlElement u = dom.CreateElement("user");
                u.SetAttribute("userName", user.UserName);
                u.SetAttribute("password", user.PasswordHash);
                u.SetAttribute("email", user.Email);
                u.SetAttribute("comment", user.Comment);
                u.SetAttribute("authCode", user.AuthCode);
                u.SetAttribute("emailConfirmed", user.EmailConfirmed.ToString());
                u.SetAttribute("isApproved", user.IsApproved.ToString());
                u.SetAttribute("creationDate", user.CreationDate.Ticks.ToString());
                u.SetAttribute("lastLoginDate", user.LastLoginDate.Ticks.ToString());
                root.AppendChild(u);
            }
            MITEBEX_Utils.EnsureFolderForFile(_xmlFileName);
            dom.Save(_xmlFileName);
        }

        private static string Hash(string password)
        {
            using (SHA256 sha = SHA256.Create())
                return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(password ?? string.Empty)));
        }

        private MembershipUserCollection ToCollection(IEnumerable<MITEBEX_XmlUser> users, int pageIndex, int pageSize, out int totalRecords)
        {
            List<MITEBEX_XmlUser> all = users.OrderBy(u => u.UserName).ToList();
            totalRecords = all.Count;
            MembershipUserCollection res = new MembershipUserCollection();
            foreach (MITEBEX_XmlUser u in all.Skip(pageIndex * pageSize).Take(pageSize))
                res.Add(u.ToMembershipUser(Name));
            return res;
        }

        #endregion

        /// <summary>
        /// The stored user with the given name, null when there is none.
        /// </summary>
        public MITEBEX_XmlUser GetUserInternal(string username)
        {
            lock (_lock)
                return Load().FirstOrDefault(u => string.Equals(u.UserName, username, StringComparison.OrdinalIgnoreCase));
        }

        public override string ApplicationName { get { return _applicationName; } set { _applicationName = value; } }
        public override bool EnablePasswordReset { get { return false; } }
        public override bool EnablePasswordRetrieval { get { return false; } }
        public override int MaxInvalidPasswordAttempts { get { return int.MaxValue; } }
        public override int MinRequiredNonAlphanumericCharacters { get { return 0; } }
        public override int MinRequiredPasswordLength { get { return 1; } }
        public override int PasswordAttemptWindow { get { return 0; } }
        public override MembershipPasswordFormat PasswordFormat { get { return MembershipPasswordFormat.Hashed; } }
        public override string PasswordStrengthRegularExpression { get { return string.Empty; } }
        public override bool RequiresQuestionAndAnswer { get { return false; } }
        public override bool RequiresUniqueEmail { get { return false; } }

        public override MembershipUser CreateUser(string username, string password, string email, string passwordQuestion, string passwordAnswer, bool isApproved, object providerUserKey, out MembershipCreateStatus status)
        {
            lock (_lock)
            {
                List<MITEBEX_XmlUser> users = Load();
                if (!MITEBEX_Utils.HasReadableContent(username)) { status = MembershipCreateStatus.InvalidUserName; return null; }
                if (string.IsNullOrEmpty(password)) { status = MembershipCreateStatus.InvalidPassword; return null; }
                if (users.Any(u => string.Equals(u.UserName, username, StringComparison.OrdinalIgnoreCase))) { status = MembershipCreateStatus.DuplicateUserName; return null; }
                MITEBEX_XmlUser user = new MITEBEX_XmlUser { UserName = username, PasswordHash = Hash(password), Email = email, IsApproved = isApproved, CreationDate = DateTime.Now };
                users.Add(user);
                Save(users);
                status = MembershipCreateStatus.Success;
                return user.ToMembershipUser(Name);
            }
        }

        public override bool ValidateUser(string username, string password)
        {
            lock (_lock)
            {
                List<MITEBEX_XmlUser> users = Load();
                MITEBEX_XmlUser user = users.FirstOrDefault(u => string.Equals(u.UserName, username, StringComparison.OrdinalIgnoreCase));
                if (user == null || !user.IsApproved || user.PasswordHash != Hash(password)) return false;
                user.LastLoginDate = DateTime.Now;
                Save(users);
                return true;
            }
        }

        public override bool ChangePassword(string username, string oldPassword, string newPassword)
        {
            lock (_lock)
            {
                List<MITEBEX_XmlUser> users = Load();
                MITEBEX_XmlUser user = users.FirstOrDefault(u => string.Equals(u.UserName, username, StringComparison.OrdinalIgnoreCase));
                if (user == null || user.PasswordHash != Hash(oldPassword) || string.IsNullOrEmpty(newPassword)) return false;
                user.PasswordHash = Hash(newPassword);
                Save(users);
                return true;
            }
        }

        public override bool DeleteUser(string username, bool deleteAllRelatedData)
        {
            lock (_lock)
            {
                List<MITEBEX_XmlUser> users = Load();
                int removed = users.RemoveAll(u => string.Equals(u.UserName, username, StringComparison.OrdinalIgnoreCase));
                if (removed > 0) Save(users);
                return removed > 0;
            }
        }

        public override void UpdateUser(MembershipUser user)
        {
            lock (_lock)
            {
                List<MITEBEX_XmlUser> users = Load();
                MITEBEX_XmlUser stored = users.FirstOrDefault(u => string.Equals(u.UserName, user.UserName, StringComparison.OrdinalIgnoreCase));
                if (stored == null) throw new ProviderException("Unknown user '" + user.UserName + "'");
                stored.Email = user.Email;
                stored.Comment = user.Comment;
                stored.IsApproved = user.IsApproved;
                Save(users);
            }
        }

        public override MembershipUser GetUser(string username, bool userIsOnline)
        {
            MITEBEX_XmlUser u = GetUserInternal(username);
            return u == null ? null : u.ToMembershipUser(Name);
        }

        public override MembershipUser GetUser(object providerUserKey, bool userIsOnline)
        {
            return GetUser(MITEBEX_Utils.SafeCastToString(providerUserKey), userIsOnline);
        }

        public override string GetUserNameByEmail(string email)
        {
            lock (_lock)
            {
                MITEBEX_XmlUser u = Load().FirstOrDefault(x => string.Equals(x.Email, email, StringComparison.OrdinalIgnoreCase));
                return u == null ? null : u.UserName;
            }
        }

        public override MembershipUserCollection GetAllUsers(int pageIndex, int pageSize, out int totalRecords)
        {
            lock (_lock) return ToCollection(Load(), pageIndex, pageSize, out totalRecords);
        }

        public override MembershipUserCollection FindUsersByName(string usernameToMatch, int pageIndex, int pageSize, out int totalRecords)
        {
            lock (_lock) return ToCollection(Load().Where(u => u.UserName.IndexOf(usernameToMatch ?? string.Empty, StringComparison.OrdinalIgnoreCase) >= 0), pageIndex, pageSize, out totalRecords);
        }

        public override MembershipUserCollection FindUsersByEmail(string emailToMatch, int pageIndex, int pageSize, out int totalRecords)
        {
            lock (_lock) return ToCollection(Load().Where(u => (u.Email ?? string.Empty).IndexOf(emailToMatch ?? string.Empty, StringComparison.OrdinalIgnoreCase) >= 0), pageIndex, pageSize, out totalRecords);
        }

        public override int GetNumberOfUsersOnline()
        {
            DateTime since = DateTime.Now.AddMinutes(-System.Web.Security.Membership.UserIsOnlineTimeWindow);
            lock (_lock) return Load().Count(u => u.LastLoginDate > since);
        }

        public override bool ChangePasswordQuestionAndAnswer(string username, string password, string newPasswordQuestion, string newPasswordAnswer)
        {
            throw new NotSupportedException("Password questions are not kept by " + GetType().Name);
        }

        public override string GetPassword(string username, string answer)
        {
            throw new NotSupportedException("Passwords are kept hashed by " + GetType().Name);
        }

        public override string ResetPassword(string username, string answer)
        {
            throw new NotSupportedException("Password reset is not enabled in " + GetType().Name);
        }

        public override bool UnlockUser(string userName)
        {
            return GetUserInternal(userName) != null;
        }
    }
}
