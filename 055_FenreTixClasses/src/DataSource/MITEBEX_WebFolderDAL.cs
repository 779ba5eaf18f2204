using System.Security;
using System.Web.Security;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Membership;
using FenreTix.Classes.Web;
using System.IO;

namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// A <see cref="MITEBEX_WebFolderDAL"/> in contrast to <see cref="MITEBEX_FolderDAL"/> provides
    /// services for a working folder located inside an ASP.net application. In other words gives the
    /// ability to run all the <see cref="MITEBEX_FolderDAL"/> functionalities + other services for a web-end
    /// application.
    /// </summary>
    public class MITEBEX_WebFolderDAL : MITEBEX_FolderDAL, MITEBEX_IWebFolderAuthorizationRulesManagerFactory
    {
        public MITEBEX_WebFolderDAL(MITEBEX_IService environmentHook)
            : base(environmentHook)
        {
        }

        /// <summary>
        /// Full constructor.
        /// </summary>
        /// <param name="environmentHook"></param>
        /// <param name="rbf">The root base folder.</param>
        /// <param name="repositoryAutoConfigMode"></param>
        public MITEBEX_WebFolderDAL(MITEBEX_IService environmentHook, string rbf,
            MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode)
            : base(environmentHook, rbf, repositoryAutoConfigMode)
        {
        }

        /// <summary>
        /// Returns a new <see cref="MITEBEX_WebFolderResourcesDAL"/>.
        /// </summary>
        /// <returns></returns>
        protected override MITEBEX_IResourceManager GetNewResourcesDAL()
        {
            return new MITEBEX_WebFolderResourcesDAL(this, Parent);
        }

        #region Roles and Memberships Services
        /// <summary>
        /// The roles provider that is currently configured and is accessing this
        /// <see cref="MITEBEX_WebFolderDAL"/>
        /// </summary>
        public RoleProvider RolesProviderInUse
        {
            get
            {
                if (RolesService == null)
                    return null;
                return ((MITEBEX_ProviderBaseSubSystem<RoleProvider>)RolesService).Provider;
            }
        }
        MITEBEX_RoleSubSystem _lazyRolesProvider;
        public MITEBEX_RoleSubSystem RolesService
        {
            get
            {
                if (_lazyRolesProvider == null)
                    _lazyRolesProvider = ((MITEBEX_IServiceProvider)Parent).FindService<MITEBEX_RoleSubSystem>();
                return _lazyRolesProvider;
            }
        }

        /// <summary>
        /// The membership provider that is currently configured and is accessing this
        /// <see cref="MITEBEX_WebFolderDAL"/>
        /// </summary>
        public MembershipProvider MembershipProviderInUse
        {
            get
            {
                if (MembershipService == null)
                    return null;
                return ((MITEBEX_ProviderBaseSubSystem<MembershipProvider>)_lazyMembershipProvider).Provider;
            }
        }
        MITEBEX_MembershipSubSystem _lazyMembershipProvider;
        /// <summary>
        /// The membership provider linked to <see cref="MITEBEX_WebFolderDAL.Parent" />
        /// </summary>
        public MITEBEX_MembershipSubSystem MembershipService
        {
            get
            {
                if (_lazyMembershipProvider == null)
                    _lazyMembershipProvider = ((MITEBEX_IServiceProvider)Parent).FindService<MITEBEX_MembershipSubSystem>();
                return _lazyMembershipProvider;
            }
        }
        #endregion

        MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;
        protected MITEBEX_ApplicationLocationDescriptor ApplicationLocationDescriptor
        {
            get
            {
                if (_lazyApplicationLocationDescriptor == null)
                    _lazyApplicationLocationDescriptor = ((MITEBEX_IServiceProvider)Parent).FindService<MITEBEX_ApplicationLocationDescriptor>();
                return _lazyApplicationLocationDescriptor;
            }
        }
        #region MITEBEX_IWebFolderAuthorizationRulesManagerFactory Members
        public MITEBEX_IWebFolderAuthorizationRulesManager GetNewWebSecurityManager(MITEBEX_ICode key)
        {
            if (ApplicationLocationDescriptor == null)
                throw new MITEBEX_InvalidOperationException(355033333, "Cannot get a new web security manager without a valid Application Location Descriptor");
            DirectoryInfo rootFolder = new FileInfo(GetFileFullPathForItemKey(key)).Directory;
            return new MITEBEX_WebFolderAuthorizationRulesManager(rootFolder,
                ApplicationLocationDescriptor.ApplicationFolderPath, ApplicationLocationDescriptor.ApplicationUrl.ToString(),
                RolesProviderInUse, MembershipProviderInUse);
        }
        #endregion
        /// <summary>
        /// Base repository URL.
        /// </summary>
        private readonly string _repositoryBaseFolderURL = string.Empty;

        public string RepositoryBaseURL
        {
            get
            {
                return _repositoryBaseFolderURL;
            }
        }
        protected override MITEBEX_IAuthorizationManager GetAuthorizationManager()
        {
            return new MITEBEX_WebAuthorizationManager(this);
        }
    }
}
