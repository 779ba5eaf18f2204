<%@ Application Language="C#" %>
<%@ Import Namespace="System.Web.Security" %>
<%@ Import Namespace="FenreTix.Classes.Codes" %>
<%@ Import Namespace="FenreTix.Classes.DataSource" %>
<%@ Import Namespace="FenreTix.Classes.Membership" %>
<%@ Import Namespace="FenreTix.Classes.Security" %>
<%@ Import Namespace="FenreTix.Classes.Services" %>
<%@ Import Namespace="FenreTix.Classes.SystemCore" %>
<script runat="server">
    // The web system core of the site: its records (and the plugins they name) are in App_Data/core.
    void Application_Start(object sender, EventArgs e)
    {
        var dal = new MITEBEX_FolderDAL(new MITEBEX_RootService(), Server.MapPath("~/App_Data/core"),
            MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        dal.ItemFileExtension = ".xml";
        dal.BackupFileExtension = ".bak";
        dal.CodeType = typeof(MITEBEX_StringCode);
        dal.CodeString = "repository";

        var core = new MITEBEX_WebSystemCore(typeof(MITEBEX_WebSystemCore).Assembly);
        core.Initialize(new MITEBEX_StringCode("core"), dal, MITEBEX_IdentityProfile.CreateSuperAdministrator());
        core.Attach(new MITEBEX_RoleSubSystem(core, Roles.Provider));
        core.Attach(new MITEBEX_MembershipSubSystem(core, Membership.Provider));
        MITEBEX_SystemCoreHost.SystemCore = core;
    }

    void Session_Start(object sender, EventArgs e)
    {
        ((MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore).SessionStart(sender, e, Session);
    }
</script>
