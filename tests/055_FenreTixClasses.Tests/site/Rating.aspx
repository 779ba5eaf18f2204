<%@ Page Language="C#" %>
<%@ Register Assembly="FenbeLix" Namespace="FenreTix.Classes.Controls.Rating" TagPrefix="rt" %>
<script runat="server">
    // Two rates of item 7 (one and five stars), bound on the first request only; "Post" posts the page back as it is.
    protected void Page_Load(object sender, EventArgs e)
    {
        if (!IsPostBack)
        {
            Stars.ItemId = 7;
            Stars.RatingsDistribution = new int[] { 1, 0, 0, 0, 1 };
            Stars.DataBind();
        }
    }
</script>
<html>
<body>
<form id="form1" runat="server">
    <rt:MITEBEX_ContentRating ID="Stars" runat="server" />
    <asp:Button ID="Post" runat="server" Text="Post" />
</form>
</body>
</html>
