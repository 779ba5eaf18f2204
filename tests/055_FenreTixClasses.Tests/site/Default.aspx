<%@ Page Language="C#" Inherits="FenreTix.Classes.SystemCore.MITEBEX_BasePage" %>
<%@ Register Assembly="FenbeLix" Namespace="FenreTix.Classes.Controls" TagPrefix="ftx" %>
<%@ Import Namespace="FenreTix.Classes.SharedRepository" %>
<script runat="server">
    // Shows the core's product name and leaves a greeting in the shared repository for repository.html.
    protected void Page_Load(object sender, EventArgs e)
    {
        CoreName.Text = SystemCore.ProductName;
        FindService<MITEBEX_SharedRepositoryService>().Push("greeting", "<p>Hello from " + SystemCore.ProductName + "</p>");
    }
</script>
<html>
<head runat="server"><title>FenreTix example</title></head>
<body>
<form id="form1" runat="server">
    <ftx:MITEBEX_HeaderBox ID="Welcome" runat="server" Title="Welcome" />
    <asp:Label ID="CoreName" runat="server" />
    <ftx:MITEBEX_RealTimeClock ID="Clock" runat="server" />
    <ftx:MITEBEX_MsnBox ID="WaiterMsn" runat="server" UserName="waiter@example.org" />
    <ftx:MITEBEX_MsnBox ID="NobodyMsn" runat="server" />
</form>
</body>
</html>
