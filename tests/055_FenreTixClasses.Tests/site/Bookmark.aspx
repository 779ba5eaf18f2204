<%@ Page Language="C#" %>
<%@ Register Assembly="FenbeLix" Namespace="FenreTix.Classes.Bookmarks" TagPrefix="bm" %>
<%@ Import Namespace="FenreTix.Classes.Bookmarks" %>
<script runat="server">
    // Shows the content code of the request; "Share" links back to this page with the code and the page title
    // in its query, "Here" is the page's own address.
    protected void Page_Init(object sender, EventArgs e)
    {
        Share.Setup(new MITEBEX_WebBookmark { Name = "Share", Url = "Bookmark.aspx?RCICode=$Request:RCICode$&title=$PageTitle$", IconPath = "share.png" });
        Here.Setup(new MITEBEX_WebBookmark { Name = "Here", Url = "$PageUrl$", IconPath = "here.png" });
    }

    protected void Page_Load(object sender, EventArgs e)
    {
        Title = "Sala & Bar";
        Code.Text = Share.RCICode;
    }
</script>
<html>
<head runat="server"><title>Bookmark</title></head>
<body>
<form id="form1" runat="server">
    <asp:Label ID="Code" runat="server" />
    <bm:MITEBEX_WebBookmarkLinkIcon ID="Share" runat="server" />
    <bm:MITEBEX_WebBookmarkLinkIcon ID="Here" runat="server" />
</form>
</body>
</html>
