using System;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using Xunit;

public class Table : MITEBEX_FactoryGeneratedObject
{
    public string Seats;
    public Table(MITEBEX_IAbstractFactory f) : base(f) { }
    protected override MITEBEX_ICode GetNewCodeInstance() { return new MITEBEX_StringCode(); }
    public override void SerializeIntoXmlNode(XmlNode parentNode)
    {
        base.SerializeIntoXmlNode(parentNode);
        SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Seats, "seats");
    }
    public override void FromXmlNode(XmlNode nodo)
    {
        base.FromXmlNode(nodo);
        Seats = SerializationProcessor.FromParentXmlNode_String(nodo, "seats", null);
    }
}

class Tables : MITEBEX_AbstractFactory
{
    public Tables(MITEBEX_IDAL ds) : base(ds) { }
    public override void InitializeSupportedBasicTypesArray() { SupportedBasicTypes = new[] { typeof(Table) }; }
    public override MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromType(Type itemType, MITEBEX_IIdentityProfile identity) { return new Table(this); }
    public override Type GetRequestedObjectTypeFromKey(MITEBEX_ICode key) { return typeof(Table); }
}

// a factory that names the Table type but makes none
class NoTables : MITEBEX_AbstractFactory
{
    public NoTables(MITEBEX_IDAL ds) : base(ds) { }
    public override void InitializeSupportedBasicTypesArray() { SupportedBasicTypes = new[] { typeof(Table) }; }
    public override MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromType(Type itemType, MITEBEX_IIdentityProfile identity) { return null; }
    public override Type GetRequestedObjectTypeFromKey(MITEBEX_ICode key) { return null; }
}

public class ProviderTests
{
    [Fact]
    public void XmlDocumentCreatesANewItemThenUpdatesTheStoredOne()
    {
        string folder;
        var dal = ServiceTreeTests.NewFolderDal(new MITEBEX_RootService(), out folder);
        var provider = new MITEBEX_Provider(new Tables(dal));
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var doc = new XmlDocument();
        doc.LoadXml("<table><code><codeValue>TAV-12</codeValue></code><seats>4</seats></table>");

        var created = provider.CreateOrUpdateByXmlDocument(doc, null, sa, MITEBEX_DataSourceSaveMode.DontAllowOverwrite);
        Assert.Equal("TAV-12", created.CodeString);
        Assert.Equal("4", dal.LoadData(new MITEBEX_StringCode("TAV-12"), sa).SelectSingleNode("seats").InnerText);

        doc.SelectSingleNode("//seats").InnerText = "6";
        var updated = (Table)provider.CreateOrUpdateByXmlDocument(doc, null, sa, MITEBEX_DataSourceSaveMode.AllowOverwrite);
        Assert.Equal("6", updated.Seats);
        Assert.Equal("6", dal.LoadData(new MITEBEX_StringCode("TAV-12"), sa).SelectSingleNode("seats").InnerText);
        Assert.Single(dal.GetAllKeys());
    }

    [Fact]
    public void AnXmlDocumentIsCreatedByTheFactoryThatKnowsItEvenIfNotTheLast()
    {
        string folder;
        var dal = ServiceTreeTests.NewFolderDal(new MITEBEX_RootService(), out folder);
        var provider = new MITEBEX_Provider(new MITEBEX_IAbstractFactory[] { new Tables(dal), new NoTables(dal) });
        var doc = new XmlDocument();
        doc.LoadXml("<table><code><codeValue>TAV-3</codeValue></code><seats>2</seats></table>");

        var created = provider.CreateOrUpdateByXmlDocument(doc, null, MITEBEX_IdentityProfile.CreateSuperAdministrator(), MITEBEX_DataSourceSaveMode.DontAllowOverwrite);
        Assert.NotNull(created);
        Assert.Equal("TAV-3", created.CodeString);
    }
}
