using System.Xml;
using FenreTix.Classes.Xml;
using Xunit;

public class XmlUtilsTests
{
    [Fact]
    public void UnescapingKeepsAPlainAmpersandAndDecodesEntities()
    {
        Assert.Equal("Fish & chips", MITEBEX_UtilsXml.UnescapeStringFromCDATA("Fish & chips"));
        Assert.Equal("Salt & oil", MITEBEX_UtilsXml.UnescapeStringFromCDATA("Salt & oil"));
        Assert.Equal("<b>", MITEBEX_UtilsXml.UnescapeStringFromCDATA("&lt;b&gt;"));
    }

    [Fact]
    public void NodeXPathSelectsTheNodeItWasTakenFrom()
    {
        var doc = new XmlDocument();
        doc.LoadXml("<?xml version=\"1.0\"?><order><table>4</table><waiter>Anna</waiter><waiter n=\"2\">Bea</waiter></order>");
        XmlNode bea = doc.DocumentElement.ChildNodes[2];

        Assert.Same(bea, doc.SelectSingleNode(MITEBEX_UtilsXml.GetNodeXPath(bea)));
        Assert.Same(bea.Attributes["n"], doc.SelectSingleNode(MITEBEX_UtilsXml.GetNodeXPath(bea.Attributes["n"])));
    }

    [Fact]
    public void XPathValueWithAnApostropheSelectsTheNodeHoldingIt()
    {
        var doc = new XmlDocument();
        doc.LoadXml("<order><waiter>Anna</waiter><waiter>D'Amico</waiter><waiter>Il \"Moro\" d'Asti</waiter></order>");

        Assert.Equal("D'Amico", doc.SelectSingleNode("/order/waiter[. = " + MITEBEX_UtilsXml.EscapeStringForXPathValue("D'Amico") + "]").InnerText);
        Assert.Equal("Il \"Moro\" d'Asti", doc.SelectSingleNode("/order/waiter[. = " + MITEBEX_UtilsXml.EscapeStringForXPathValue("Il \"Moro\" d'Asti") + "]").InnerText);
    }
}
