<%@ Page Language="C#" %>
<%@ Register Assembly="FenbeLix" Namespace="FenreTix.Classes.Controls" TagPrefix="ftx" %>
<script runat="server">
    // Descriptions and the bill's footer are set in code on the first request only; "Post" posts the page back as it is,
    // "AddMenu" and "AddDrinks" add the files App_Data/menu.txt and drinks.txt to the folder editor in their click handlers.
    protected void Page_Load(object sender, EventArgs e)
    {
        if (!IsPostBack)
        {
            Waiter.Description = "Waiter name";
            Smoking.Description = "Smoking area";
            Room.Description = "Dining room";
            Tables.Description = "Free tables";
            Orders.Description = "Open orders";
            Bill.FooterText = "Service included";
        }
    }

    protected void AddMenu_Click(object sender, EventArgs e)
    {
        Files.AddFile(Server.MapPath("~/App_Data/menu.txt"));
    }

    protected void AddDrinks_Click(object sender, EventArgs e)
    {
        Files.AddFile(Server.MapPath("~/App_Data/drinks.txt"));
    }
</script>
<html>
<body>
<form id="form1" runat="server">
    <ftx:MITEBEX_TextBox ID="Waiter" runat="server" />
    <ftx:MITEBEX_CheckBox ID="Smoking" runat="server" />
    <ftx:MITEBEX_DropDownList ID="Room" runat="server"><asp:ListItem>Sala</asp:ListItem></ftx:MITEBEX_DropDownList>
    <ftx:MITEBEX_ListBox ID="Tables" runat="server"><asp:ListItem>T1</asp:ListItem></ftx:MITEBEX_ListBox>
    <ftx:MITEBEX_BulletedList ID="Orders" runat="server"><asp:ListItem>Pizza</asp:ListItem></ftx:MITEBEX_BulletedList>
    <ftx:MITEBEX_HeaderBox ID="Bill" runat="server" Title="Bill" />
    <ftx:MITEBEX_FolderFilesEditor ID="Files" runat="server" />
    <asp:Button ID="Post" runat="server" Text="Post" />
    <asp:Button ID="AddMenu" runat="server" Text="Add menu" OnClick="AddMenu_Click" />
    <asp:Button ID="AddDrinks" runat="server" Text="Add drinks" OnClick="AddDrinks_Click" />
</form>
</body>
</html>
