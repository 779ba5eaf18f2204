using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.Serialization;
using System.Security.Cryptography;
using System.Security.Cryptography.Xml;
using System.Text;
using System.Web;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Diagnostics;
using FenreTix.Classes.Economy;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using Xunit;

public class XmlSerializationTests
{
    [Fact]
    public void PluginDescriptorsListRoundTripsThroughAnXmlString()
    {
        var list = new MITEBEX_PluginDescriptorsList();
        list.Add(new MITEBEX_PluginDescriptor("A-1", "Some.Type, Some"));
        list.Add(new MITEBEX_PluginDescriptor("B-2", "Other.Type, Other"));

        string xml = list.ToXmlString(MITEBEX_EncodingXml.UTF8);
        var back = new MITEBEX_PluginDescriptorsList();
        back.FromXmlString(xml, MITEBEX_EncodingXml.None);

        Assert.Equal(2, back.Count);
        Assert.Equal("B-2", back[1].CodeString);
        Assert.Equal("Other.Type, Other", back[1].AssemblyQualifiedName);
    }

    [Fact]
    public void PropertyBagKeepsItsValuesThroughBase64AndAFile()
    {
        var bag = new MITEBEX_XmlSerializablePropertyBag();
        bag.Add("table", "12");
        bag.Add("waiter", "Anna <&> Bea");

        var viaBase64 = new MITEBEX_XmlSerializablePropertyBag();
        viaBase64.FromXmlString(bag.ToXmlString(MITEBEX_EncodingXml.BASE64), MITEBEX_EncodingXml.BASE64);
        Assert.Equal("Anna <&> Bea", viaBase64["waiter"]);

        string file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "bag.zip");
        bag.ToXmlFile(file, MITEBEX_XmlDataFileType.Encrypted, "secret");
        var viaFile = new MITEBEX_XmlSerializablePropertyBag();
        viaFile.FromXmlFile(file, MITEBEX_XmlDataFileType.Encrypted, "secret");
        Assert.Equal("12", viaFile["table"]);
        Assert.Equal(2, viaFile.Count);
    }

    [Fact]
    public void Base64XmlDeclaresTheEncodingOfItsBytes()
    {
        var bag = new MITEBEX_XmlSerializablePropertyBag();
        bag.Add("dish", "Caffè");
        var doc = new XmlDocument();
        doc.Load(new MemoryStream(Convert.FromBase64String(bag.ToXmlString(MITEBEX_EncodingXml.BASE64))));
        Assert.Contains("Caffè", doc.DocumentElement.InnerText);
    }

    [Fact]
    public void BagTakesTheReadablePropertiesOfAnObjectWithAnIndexer()
    {
        var bag = new MITEBEX_XmlSerializablePropertyBag();
        Assert.Equal(new[] { "dish.Length" }, bag.AddObjectProperties("dish", "pasta"));
        Assert.Equal("5", bag["dish.Length"]);
    }

    private class Courses : MITEBEX_XmlSerializableStringList
    {
        public override bool AllowDuplicatedItems() { return true; }
    }

    [Fact]
    public void ListMovesTheItemAtTheIndexAndTakesBackItsOwnValue()
    {
        var courses = new Courses();
        courses.Add("pasta");
        courses.Add("water");
        courses.Add("pasta");
        Assert.Equal(1, courses.MoveUp(2));
        Assert.Equal(new[] { "pasta", "pasta", "water" }, courses.ToArray());

        var unique = new MITEBEX_XmlSerializableStringList(new[] { "pasta", "water" });
        unique[1] = "water";
        Assert.Equal("water", unique[1]);
    }

    [Fact]
    public void SerializerTellsAMissingNodeFromANullOneAndFailsOnBadValues()
    {
        var p = MITEBEX_XmlSerializerDeserializer.Instance;
        var dom = new XmlDocument();
        var root = dom.AppendChild(dom.CreateElement("r"));
        p.SerializeIntoXmlNode_String(root, null, "s");
        p.SerializeIntoXmlNode_Double(root, 0.1, "d");
        root.AppendChild(dom.CreateElement("n")).InnerText = "x";

        Assert.Null(p.FromParentXmlNode_String(root, "s", "def"));
        Assert.Equal("def", p.FromParentXmlNode_String(root, "missing", "def"));
        Assert.Equal(0.1, p.FromParentXmlNode_Double(root, "d", 0));
        Assert.Throws<MITEBEX_DeserializationException>(() => p.FromParentXmlNode_Int32(root, "n", 0));
    }
}

public class FolderDalTests
{
    internal static XmlElement Order(string table)
    {
        var doc = new XmlDocument();
        doc.LoadXml("<order><table>" + table + "</table></order>");
        return doc.DocumentElement;
    }

    [Fact]
    public void SaveModesGuardOverwritesAndKeepBackups()
    {
        string folder;
        var dal = ServiceTreeTests.NewFolderDal(new MITEBEX_RootService(), out folder);
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var doc = new XmlDocument();
        doc.LoadXml("<order><table>4</table></order>");
        var key = new MITEBEX_StringCode("ord1");

        dal.SaveData(doc.DocumentElement, key, MITEBEX_DataSourceSaveMode.DontAllowOverwrite, sa);
        var again = Assert.Throws<MITEBEX_Exception>(() => dal.SaveData(doc.DocumentElement, key, MITEBEX_DataSourceSaveMode.DontAllowOverwrite, sa));
        Assert.Equal(1235, again.Code);

        doc.DocumentElement["table"].InnerText = "5";
        var backups = dal.SaveData(doc.DocumentElement, key, MITEBEX_DataSourceSaveMode.AllowOverwriteWithBackup, sa);
        Assert.Single(backups);
        Assert.Equal("5", dal.LoadData(key, sa)["table"].InnerText);
        Assert.Equal("4", dal.LoadBackupData(backups[0]).SelectSingleNode("//table").InnerText);
        Assert.Single(dal.GetAllBackupDescriptors(key));

        var found = dal.FindBySearchHandler("/order[table=$t]", new System.Collections.Generic.Dictionary<string, object> { { "t", "5" } }, sa);
        Assert.Single(found);
        Assert.Equal(0, dal.CountBySearchHandler("/order[table='9']", null, sa));

        dal.DeleteData(key, sa);
        Assert.False(dal.CheckDataExistence(key, sa));
        Assert.Empty(dal.GetAllKeys());
    }

    [Fact]
    public void BackupDataLoadsAsTheItemElementLikeTheItemItself()
    {
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var key = new MITEBEX_StringCode("ord1");
        string folder;
        var folderDal = ServiceTreeTests.NewFolderDal(new MITEBEX_RootService(), out folder);
        var fileDal = new MITEBEX_FileDAL(new MITEBEX_RootService(), Path.Combine(Path.GetTempPath(), "fenretix_" + Path.GetRandomFileName()), MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        fileDal.ItemFileExtension = ".xml";
        fileDal.BackupFileExtension = ".bak";
        fileDal.CodeType = typeof(MITEBEX_StringCode);
        foreach (MITEBEX_FSDAL dal in new MITEBEX_FSDAL[] { folderDal, fileDal })
        {
            dal.SaveData(Order("4"), key, MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);
            var backups = dal.SaveData(Order("5"), key, MITEBEX_DataSourceSaveMode.AllowOverwriteWithBackup, sa);
            var backup = dal.LoadBackupData(backups[0]);
            Assert.Equal("order", backup.Name);
            Assert.Equal("4", backup["table"].InnerText);
        }
    }

    /// <summary>A DB file DAL and a DB folder DAL over fresh folders, storing .xml items only in their files.</summary>
    static Tuple<MITEBEX_FSDAL, MITEBEX_DbFsDALBehaviour>[] DbFileDalsWithoutDbSaving()
    {
        var fileDal = new MITEBEX_DBFileDAL(new MITEBEX_RootService(), Path.Combine(Path.GetTempPath(), "fenretix_" + Path.GetRandomFileName()), MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        var folderDal = new MITEBEX_DBFolderDAL(new MITEBEX_RootService(), Path.Combine(Path.GetTempPath(), "fenretix_" + Path.GetRandomFileName()), MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        var dals = new Tuple<MITEBEX_FSDAL, MITEBEX_DbFsDALBehaviour>[] { Tuple.Create((MITEBEX_FSDAL)fileDal, fileDal.Behaviour), Tuple.Create((MITEBEX_FSDAL)folderDal, folderDal.Behaviour) };
        foreach (var dal in dals)
        {
            dal.Item1.ItemFileExtension = ".xml";
            dal.Item1.BackupFileExtension = ".bak";
            dal.Item1.CodeType = typeof(MITEBEX_StringCode);
            dal.Item2.IsDataSavingToDbEnabled = false;
        }
        return dals;
    }

    [Fact]
    public void FileDeleteOfTheDbFileDalsRemovesTheFileWhenFileLoadingIsOff()
    {
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var key = new MITEBEX_StringCode("ord1");
        foreach (var dal in DbFileDalsWithoutDbSaving())
        {
            dal.Item2.IsDataDeletingToDbEnabled = false;
            dal.Item2.IsDataLoadingFromDbEnabled = false;
            dal.Item1.SaveData(Order("4"), key, MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);
            Assert.True(File.Exists(dal.Item1.GetFileFullPathForItemKey(key)));

            dal.Item2.IsDataLoadingFromFsEnabled = false;
            dal.Item1.DeleteData(key, sa);
            Assert.False(File.Exists(dal.Item1.GetFileFullPathForItemKey(key)));
        }
    }

    [Fact]
    public void DbFileDalsCountTheFileItemsTheyFindWhenOnlyFileLoadingIsOn()
    {
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        foreach (var dal in DbFileDalsWithoutDbSaving())
        {
            dal.Item2.IsDataLoadingFromDbEnabled = false;   // the database keeps its precedence, but is not read
            dal.Item1.SaveData(Order("5"), new MITEBEX_StringCode("ord1"), MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);
            dal.Item1.SaveData(Order("5"), new MITEBEX_StringCode("ord2"), MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);
            dal.Item1.SaveData(Order("6"), new MITEBEX_StringCode("ord3"), MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);

            Assert.Equal(2, dal.Item1.FindBySearchHandler("/order[table='5']", null, sa).Length);
            Assert.Equal(2, dal.Item1.CountBySearchHandler("/order[table='5']", null, sa));
        }
    }
}

public class SecurityTests
{
    [Fact]
    public void FirstMatchingRuleDecidesAndUserRulesWinOverRoleRules()
    {
        var set = new MITEBEX_AuthorizationSet();
        set.SetRoleAuthorization("waiters", MITEBEX_AuthorizationAction.Allow);
        set.SetRoleAuthorization("*", MITEBEX_AuthorizationAction.Deny);
        set.SetUserAuthorization("bob", MITEBEX_AuthorizationAction.Deny);
        set.SetUserAuthorization("?", MITEBEX_AuthorizationAction.Deny);

        Assert.Equal(MITEBEX_AuthorizationAction.Allow, set.EvaluateAuthorization(new MITEBEX_IdentityProfile("anna", "waiters")));
        Assert.Equal(MITEBEX_AuthorizationAction.Deny, set.EvaluateAuthorization(new MITEBEX_IdentityProfile("carl", "cooks")));
        Assert.Equal(MITEBEX_AuthorizationAction.Deny, set.EvaluateAuthorization(new MITEBEX_IdentityProfile("bob", "waiters")));
        Assert.Equal(MITEBEX_AuthorizationAction.Allow, set.EvaluateAuthorization(MITEBEX_IdentityProfile.CreateSuperAdministrator()));
        Assert.True(MITEBEX_IdentityProfile.CreateAnonymousUser().IsAnonymous);

        var copy = new MITEBEX_AuthorizationSet();
        copy.FromXmlString(set.ToXmlString(MITEBEX_EncodingXml.UTF8), MITEBEX_EncodingXml.None);
        Assert.True(copy.IsUserDenied("bob"));
        Assert.True(copy.IsRoleAllowed("waiters"));
    }

    [Fact]
    public void RulesForANewMappingKeyAreKeptUnderThatKey()
    {
        var mapping = new MITEBEX_AuthorizationMapping();
        mapping.AllowUsers("menu", new[] { "anna" });
        mapping.DenyRoles("till", new[] { "waiters" });

        Assert.Equal(MITEBEX_AuthorizationAction.Allow, mapping.EvaluateAuthorization("menu", new MITEBEX_IdentityProfile("anna", "waiters")));
        Assert.Equal(MITEBEX_AuthorizationAction.Deny, mapping.EvaluateAuthorization("till", new MITEBEX_IdentityProfile("bob", "waiters")));
    }

    [Fact]
    public void EncryptionTestHandlersRoundTripADocumentWithNewKeys()
    {
        // .NET Framework names this algorithm; Mono's CryptoConfig does not, and EncryptedXml can't decrypt without it
        CryptoConfig.AddAlgorithm(typeof(RijndaelManaged), EncryptedXml.XmlEncAES256Url);
        foreach (IHttpHandler handler in new IHttpHandler[] { new MITEBEX_RsaEncryptionTestHandler(), new MITEBEX_RijndaelEncryptionTestHandler() })
        {
            var answer = new StringWriter();
            handler.ProcessRequest(new HttpContext(new HttpRequest("", "http://127.0.0.1/", ""), new HttpResponse(answer)));
            Assert.Equal(handler.GetType().Name + " OK", handler.GetType().Name + " " + answer);
        }
    }

    [Fact]
    public void Md5OfBytesAndFilesIsTheHexOfStrings()
    {
        var md5 = new MITEBEX_HashServiceMD5(new MITEBEX_RootService());
        string file = Path.GetTempFileName();
        File.WriteAllText(file, "abc");
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", md5.GetHashedString("abc"));
        Assert.Equal(md5.GetHashedString("abc"), md5.GetBytesHash(Encoding.UTF8.GetBytes("abc")));
        Assert.Equal(md5.GetHashedString("abc"), md5.GetFileHash(file));
    }
}

public class EconomyAndCodesTests
{
    [Fact]
    public void RoundingToFiveCentsGoesHalfwayUp()
    {
        var r = MITEBEX_Rounding.GetNewRoundingAt5Cent_HalfwayRoundedUp();
        Assert.Equal(1.25, r.Apply(1.225));
        Assert.Equal(1.20, r.Apply(1.224));
        Assert.Equal(1.224, new MITEBEX_Rounding().Apply(1.224));

        var total = new MITEBEX_Price(2.5, "€") + new MITEBEX_Price(1.25, "€");
        Assert.Equal(3.75, total.Value);
        var back = new MITEBEX_Price();
        back.FromXmlString(total.ToXmlString(MITEBEX_EncodingXml.UTF8), MITEBEX_EncodingXml.None);
        Assert.Equal(total, back);
    }

    [Fact]
    public void APricePlusOrMinusAMissingPriceKeepsItsValue()
    {
        var price = new MITEBEX_Price(2.5, "€");
        Assert.Equal(2.5, (price + null).Value);
        Assert.Equal(2.5, (null + price).Value);
        Assert.Equal(2.5, (price - null).Value);
        Assert.Equal(0, MITEBEX_Price.Free.Value);
    }

    [Fact]
    public void RoundingReadFromAnEmptyNodeLeavesThePriceAsItIs()
    {
        var dom = new XmlDocument();
        dom.LoadXml("<rounding/>");
        var r = new MITEBEX_Rounding();
        r.FromXmlNode(dom.DocumentElement);
        Assert.Equal(1.224, r.Apply(1.224));
    }

    private class OrderCode : MITEBEX_PrefixedTimeCode
    {
        public OrderCode() { }
        public OrderCode(string v) : base(v) { }
        public override string Prefix { get { return "ORD"; } }
    }

    [Fact]
    public void PrefixedTimeCodesAreUniqueAndCheckedWhenParsed()
    {
        var a = new OrderCode();
        var b = new OrderCode();
        Assert.NotEqual(a.Value, b.Value);
        Assert.StartsWith("ORD", a.Value);
        Assert.Equal(a.Value, new OrderCode(a.Value).Value);
        var wrongPrefix = Assert.Throws<MITEBEX_ArgumentException>(() => new OrderCode("XYZ" + a.Value.Substring(3)));
        Assert.Equal(1213, wrongPrefix.Code);
    }

    [Fact]
    public void BackupCodeComesBackFromItsSerializedForm()
    {
        var code = new MITEBEX_BackupCode(new MITEBEX_StringCode("ord.1"), "0000637000000000000");
        var info = new SerializationInfo(typeof(MITEBEX_BackupCode), new FormatterConverter());
        var context = new StreamingContext(StreamingContextStates.All);
        code.GetObjectData(info, context);

        var back = new MITEBEX_BackupCode(info, context);
        Assert.Equal("ord.1.0000637000000000000", back.Value);
        Assert.Equal("ord.1", back.ItemCode.Value);
        Assert.Equal("0000637000000000000", back.BackupToken);
    }
}

public class ProcessDriverTests
{
    [Fact]
    public void DriverConfiguredFromXmlStartsTheProcess()
    {
        var dom = new XmlDocument();
        dom.LoadXml("<process><name>eco</name><fileName>/bin/echo</fileName><arguments>conto pronto</arguments>"
            + "<useShellExecute>false</useShellExecute><redirectStandardOutput>true</redirectStandardOutput></process>");
        var driver = new MITEBEX_ProcessDriver();
        driver.FromXmlNode(dom.DocumentElement);

        Process p = driver.Start();
        string output = driver.StandardOutput.ReadToEnd();
        p.WaitForExit();
        Assert.Equal("conto pronto", output.Trim());
        Assert.Equal(0, driver.ExitCode);
        Assert.Equal("eco", driver.Name);
    }

    [Fact]
    public void ManagerKeepsItsDriversThroughXmlAndStartsThemAll()
    {
        var manager = new MITEBEX_ProcessesManager();
        manager.FromXmlString("<processes>"
            + "<processDriver><name>one</name><fileName>/bin/true</fileName><useShellExecute>false</useShellExecute></processDriver>"
            + "<processDriver><name>two</name><fileName>/bin/false</fileName><useShellExecute>false</useShellExecute></processDriver>"
            + "</processes>", MITEBEX_EncodingXml.None);
        Assert.Equal(2, manager.Count);

        var copy = new MITEBEX_ProcessesManager();
        copy.FromXmlString(manager.ToXmlString(MITEBEX_EncodingXml.UTF8), MITEBEX_EncodingXml.None);
        var drivers = (System.Collections.Generic.IList<MITEBEX_ProcessDriver>)copy;
        Assert.Equal("one", drivers[0].Name);
        Assert.Equal("two", drivers[1].Name);

        copy.Start();
        foreach (var d in drivers)
            while (!d.HasExited) System.Threading.Thread.Sleep(20);
        Assert.Equal(0, drivers[0].ExitCode);
        Assert.Equal(1, drivers[1].ExitCode);
    }
}
