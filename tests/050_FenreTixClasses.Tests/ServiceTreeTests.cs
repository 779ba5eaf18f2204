using System;
using System.IO;
using System.Reflection;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.SharedRepository;
using FenreTix.Classes.SystemCore;
using Xunit;

public class ServiceTreeTests
{
    internal static MITEBEX_FolderDAL NewFolderDal(MITEBEX_IService hook, out string folder)
    {
        folder = Path.Combine(Path.GetTempPath(), "fenretix_" + Path.GetRandomFileName());
        var dal = new MITEBEX_FolderDAL(hook, folder, MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        dal.ItemFileExtension = ".xml";
        dal.BackupFileExtension = ".bak";
        dal.CodeType = typeof(MITEBEX_StringCode);
        dal.CodeString = "repository";
        return dal;
    }

    [Fact]
    public void SystemCoreSavedIntoAFolderComesBackWithItsPluginsAttached()
    {
        string folder;
        var root = new MITEBEX_RootService();
        var dal = NewFolderDal(root, out folder);
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();

        // the core's own record, naming the plugin to load, and the record of the plugin's service
        var coreXml = new XmlDocument();
        coreXml.LoadXml("<service><productName>Sala</productName><productVersion>2.1</productVersion>"
            + "<plugins><plugin><key>REP-01</key><assemblyQualifiedName>"
            + typeof(MITEBEX_SharedRepositoryServicePlugin).AssemblyQualifiedName
            + "</assemblyQualifiedName></plugin></plugins></service>");
        dal.SaveData(coreXml.DocumentElement, new MITEBEX_StringCode("core"), MITEBEX_DataSourceSaveMode.DontAllowOverwrite, sa);
        var repXml = new XmlDocument();
        repXml.LoadXml("<service><enabled>true</enabled></service>");
        dal.SaveData(repXml.DocumentElement, new MITEBEX_StringCode(typeof(MITEBEX_SharedRepositoryService).Name), MITEBEX_DataSourceSaveMode.DontAllowOverwrite, sa);

        var core = new MITEBEX_ClientSystemCore(Assembly.GetExecutingAssembly());
        core.Initialize(new MITEBEX_StringCode("core"), dal, sa);

        Assert.Equal("Sala", core.ProductName);
        Assert.Equal(new Version(2, 1), core.ProductVersion);
        var rep = core.FindService<MITEBEX_SharedRepositoryService>();
        Assert.NotNull(rep);
        rep.Push("table", 12);
        Assert.Equal(12, rep.Pop("table"));

        // saved again under another key and read back by a new core
        core.Code = new MITEBEX_StringCode("core2");
        core.SaveToDataSource(dal, MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);
        Assert.True(dal.CheckDataExistence(new MITEBEX_StringCode("core2"), sa));
        var again = new MITEBEX_ClientSystemCore(Assembly.GetExecutingAssembly());
        again.Initialize(new MITEBEX_StringCode("core2"), dal, sa);
        Assert.Equal("Sala", again.ProductName);
        Assert.NotNull(again.FindService<MITEBEX_SharedRepositoryService>());
        Assert.Equal(3, dal.GetAllKeys().Length);
    }

    [Fact]
    public void FinderWithAOneStepLimitStillChecksTheStartService()
    {
        var root = new MITEBEX_RootService();
        var finder = new MITEBEX_ServiceFinder();
        finder.MaxSteps = 1;
        Assert.Same(root, finder.FindService(root, s => s == root));
    }
}
