using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization;
using System.Web.Security;
using System.Xml;
using FenreTix.Classes.Application;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Observer;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.Drawing;
using FenreTix.Classes.Economy;
using FenreTix.Classes.Membership;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using Xunit;

public class MendedDataJobsTests
{
    private static XmlElement Order(string table)
    {
        var doc = new XmlDocument();
        doc.LoadXml("<order><table>" + table + "</table></order>");
        return doc.DocumentElement;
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

    [Fact]
    public void FileDeleteOfTheDbFileDalsRemovesTheFileWhenFileLoadingIsOff()
    {
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var key = new MITEBEX_StringCode("ord1");
        var fileDal = new MITEBEX_DBFileDAL(new MITEBEX_RootService(), Path.Combine(Path.GetTempPath(), "fenretix_" + Path.GetRandomFileName()), MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        var folderDal = new MITEBEX_DBFolderDAL(new MITEBEX_RootService(), Path.Combine(Path.GetTempPath(), "fenretix_" + Path.GetRandomFileName()), MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        foreach (var dal in new Tuple<MITEBEX_FSDAL, MITEBEX_DbFsDALBehaviour>[] { Tuple.Create((MITEBEX_FSDAL)fileDal, fileDal.Behaviour), Tuple.Create((MITEBEX_FSDAL)folderDal, folderDal.Behaviour) })
        {
            dal.Item1.ItemFileExtension = ".xml";
            dal.Item1.BackupFileExtension = ".bak";
            dal.Item1.CodeType = typeof(MITEBEX_StringCode);
            dal.Item2.IsDataSavingToDbEnabled = false;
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
    public void DbScriptInReaderModeGivesARowsReaderStillOpen()
    {
        string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
        Assert.False(string.IsNullOrEmpty(server), "DUE_SQLSERVER must name the SQL Server stand-in (e.g. 127.0.0.1,14330)");
        var dal = new MITEBEX_DbXmlDAL(new MITEBEX_RootService());
        dal.ConnectionString = "Data Source=" + server + ";Initial Catalog=FenreTix;User ID=sa;Password=x";
        dal.SaveAllowOverwriteCommand = "XmlItems_SaveAllowOverwrite";
        dal.DeleteCommand = "XmlItems_Delete";
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        string code = "ord-" + Guid.NewGuid().ToString("N");
        dal.SaveData(Order("9"), new MITEBEX_StringCode(code), MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);

        using (var reader = (IDataReader)dal.ExecuteScript("XmlItems_GetAllCodes", "StoredProcedure", "ExecuteReader", null, sa))
        {
            var codes = new List<string>();
            while (reader.Read())
                codes.Add(reader.GetString(0));
            Assert.Contains(code, codes);
        }
        dal.DeleteData(new MITEBEX_StringCode(code), sa);
    }

    [Fact]
    public void ANullParameterReachesTheProcedureAsDbNull()
    {
        string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
        Assert.False(string.IsNullOrEmpty(server), "DUE_SQLSERVER must name the SQL Server stand-in (e.g. 127.0.0.1,14330)");
        var dal = new MITEBEX_DbXmlDAL(new MITEBEX_RootService());
        dal.ConnectionString = "Data Source=" + server + ";Initial Catalog=FenreTix;User ID=sa;Password=x";
        object count = dal.ExecuteScript("XmlItems_CheckDataExistence", "StoredProcedure", "ExecuteScalar", new Dictionary<string, object> { { "PK", null } }, MITEBEX_IdentityProfile.CreateSuperAdministrator());
        Assert.Equal(0, Convert.ToInt32(count));
    }

    [Fact]
    public void DoublesKeepTheirValuesInTheDataTable()
    {
        var dt = new MITEBEX_DataAdapter().GetDataTable<double>(new[] { 1.5, 2.25 });
        Assert.Equal(2, dt.Rows.Count);
        Assert.Equal(2.25, dt.Rows[1][0]);
    }
}

public class MendedCodesAndEconomyTests
{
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

    [Fact]
    public void ARepeatedArgumentKeepsTheLastValue()
    {
        var args = new MITEBEX_ApplicationArgumentsProcessor(new[] { "table=4", "table=5" });
        Assert.Equal(5, args.GetArgumentValue_Int32("table", 0));
    }
}

public class MendedServicesTests
{
    class NoTables : MITEBEX_AbstractFactory
    {
        public NoTables(MITEBEX_IDAL ds) : base(ds) { }
        public override void InitializeSupportedBasicTypesArray() { SupportedBasicTypes = new[] { typeof(Table) }; }
        public override MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromType(Type itemType, MITEBEX_IIdentityProfile identity) { return null; }
        public override Type GetRequestedObjectTypeFromKey(MITEBEX_ICode key) { return null; }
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

    [Fact]
    public void RulesAreFoundByAnEqualCodeOfAnotherInstance()
    {
        var rules = new MITEBEX_ObserverNotificationRulesList();
        rules.Add(new MITEBEX_ObserverNotificationRule(new MITEBEX_StringCode("orders"), new MITEBEX_StringCode("kitchen"), ".*"));
        Assert.Single(rules.GetBySourceTarget(new MITEBEX_StringCode("orders")));
        Assert.Single(rules.GetByDestinationTarget(new MITEBEX_StringCode("kitchen")));
        Assert.Equal(rules[0].SourceTarget, new MITEBEX_ObserverNotificationTarget(new MITEBEX_StringCode("orders"), null));
    }

    [Fact]
    public void UsersDataSetHasItsTableAlsoWithNoUsers()
    {
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        var users = new MITEBEX_XmlMembershipProvider();
        users.Initialize("users", new System.Collections.Specialized.NameValueCollection { { "xmlFileName", Path.Combine(folder, "Users.xml") } });
        var roles = new MITEBEX_XmlRoleProvider();
        roles.Initialize("roles", new System.Collections.Specialized.NameValueCollection { { "xmlFileName", Path.Combine(folder, "Roles.xml") } });
        var root = new MITEBEX_RootService();
        root.Attach(new MITEBEX_RoleSubSystem(root, roles));
        var membership = new MITEBEX_MembershipSubSystem(root, users);

        var ds = membership.GetAllUsersDataSet(MITEBEX_IdentityProfile.CreateSuperAdministrator());
        Assert.Equal(0, ds.Tables["usersTable"].Rows.Count);
    }

    [Fact]
    public void ThumbnailOfAPngIntoAJpgFileIsAJpeg()
    {
        string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(dir);
        var src = new FileInfo(Path.Combine(dir, "photo.png"));
        using (var bmp = new Bitmap(200, 100))
        {
            using (var g = Graphics.FromImage(bmp)) g.Clear(Color.Red);
            bmp.Save(src.FullName, System.Drawing.Imaging.ImageFormat.Png);
        }
        var dst = new FileInfo(Path.Combine(dir, "thumb.jpg"));
        new MITEBEX_ThumbnailService(new MITEBEX_RootService()).GenerateThumbnail(src, dst, Color.White, new Size(50, 50));

        byte[] head = File.ReadAllBytes(dst.FullName);
        Assert.Equal(0xFF, head[0]);
        Assert.Equal(0xD8, head[1]);
    }
}
