using System.Collections.Specialized;
using System.IO;
using System.Web.Security;
using FenreTix.Classes.Membership;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using Xunit;

public class MembershipTests
{
    // users and roles kept in xml files in a new folder, the role subsystem attached to the root
    private static MITEBEX_MembershipSubSystem NewMembership(out MITEBEX_XmlMembershipProvider users, out MITEBEX_XmlRoleProvider roles)
    {
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        users = new MITEBEX_XmlMembershipProvider();
        users.Initialize("users", new NameValueCollection { { "xmlFileName", Path.Combine(folder, "Users.xml") } });
        roles = new MITEBEX_XmlRoleProvider();
        roles.Initialize("roles", new NameValueCollection { { "xmlFileName", Path.Combine(folder, "Roles.xml") } });

        var root = new MITEBEX_RootService();
        root.Attach(new MITEBEX_RoleSubSystem(root, roles));
        return new MITEBEX_MembershipSubSystem(root, users);
    }

    [Fact]
    public void UsersAndRolesKeptInXmlFilesShowInTheUsersDataSet()
    {
        MITEBEX_XmlMembershipProvider users;
        MITEBEX_XmlRoleProvider roles;
        var membership = NewMembership(out users, out roles);

        MembershipCreateStatus status;
        membership.CreateUser("anna", "pw1", "anna@example.org", null, null, true, null, out status);
        Assert.Equal(MembershipCreateStatus.Success, status);
        membership.CreateUser("anna", "pw2", null, null, null, true, null, out status);
        Assert.Equal(MembershipCreateStatus.DuplicateUserName, status);
        Assert.True(users.ValidateUser("anna", "pw1"));
        Assert.False(users.ValidateUser("anna", "pw2"));

        roles.CreateRole("waiters");
        membership.UpdateUser("anna", "", "anna@example.net", true, "sala 1", new[] { "waiters" });

        var ds = membership.GetAllUsersDataSet(MITEBEX_IdentityProfile.CreateSuperAdministrator());
        var row = ds.Tables[0].Rows[0];
        Assert.Equal("anna", row["username"]);
        Assert.Equal("anna@example.net", row["email"]);
        Assert.Equal("waiters", row["rolesCSV"]);
        Assert.Equal("sala 1", row["comment"]);
    }

    [Fact]
    public void UsersDataSetHasItsTableAlsoWithNoUsers()
    {
        MITEBEX_XmlMembershipProvider users;
        MITEBEX_XmlRoleProvider roles;
        var membership = NewMembership(out users, out roles);

        var ds = membership.GetAllUsersDataSet(MITEBEX_IdentityProfile.CreateSuperAdministrator());
        Assert.Equal(0, ds.Tables["usersTable"].Rows.Count);
    }
}
