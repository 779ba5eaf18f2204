using System.IO;
using System.Xml;
using FenreTix.Classes.Membership;
using FenreTix.Classes.Security;
using Xunit;

/// <summary>The folder authorization rules written to a folder's web.config, which applies its rules first-match.</summary>
public class AuthorizationRulesTests
{
    private static MITEBEX_WebFolderAuthorizationRulesManager NewFolder(string config)
    {
        string folder = Path.Combine(Path.GetTempPath(), "fenretix_rules_" + Path.GetRandomFileName());
        Directory.CreateDirectory(folder);
        if (config != null) File.WriteAllText(Path.Combine(folder, "web.config"), config);
        return new MITEBEX_WebFolderAuthorizationRulesManager(folder, folder, "/", new MITEBEX_XmlRoleProvider(), new MITEBEX_XmlMembershipProvider());
    }

    private static XmlElement FirstRule(MITEBEX_WebFolderAuthorizationRulesManager rules)
    {
        var dom = new XmlDocument();
        dom.Load(rules.FileName);
        return (XmlElement)dom.SelectSingleNode("/configuration/system.web/authorization/*[1]");
    }

    [Fact]
    public void DenyingAUserOrARoleInANewFolderComesBeforeItsAllowAllRule()
    {
        var rules = NewFolder(null);
        rules.SetUserAuthorization("anna", MITEBEX_AuthorizationAction.Deny);
        Assert.Equal("deny users=anna", FirstRule(rules).Name + " users=" + FirstRule(rules).GetAttribute("users"));

        rules.SetRoleAuthorization("guests", MITEBEX_AuthorizationAction.Deny);
        Assert.Equal("deny roles=guests", FirstRule(rules).Name + " roles=" + FirstRule(rules).GetAttribute("roles"));
        Assert.True(rules.IsUserDenied("anna"));
    }

    [Fact]
    public void ChangingAUserKeepsTheRolesOfItsRuleInAConfigWithAComment()
    {
        var rules = NewFolder("<?xml version=\"1.0\"?><configuration><system.web><authorization>"
            + "<!-- staff first --><allow users=\"anna\" roles=\"waiters\" /><deny users=\"*\" /></authorization></system.web></configuration>");

        rules.SetUserAuthorization("anna", MITEBEX_AuthorizationAction.Unspecified);

        Assert.True(rules.IsRoleAllowed("waiters"));
        Assert.True(rules.IsUserUnspecified("anna"));
    }
}
