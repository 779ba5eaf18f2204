using System.IO;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using Xunit;

/// <summary>The web layer's data sources on their own, outside a site.</summary>
public class DataSourceTests
{
    private static XmlElement Order(string table)
    {
        var doc = new XmlDocument();
        doc.LoadXml("<order><table>" + table + "</table></order>");
        return doc.DocumentElement;
    }

    [Fact]
    public void DbWebFolderDalCountsTheFolderItemsItFindsWhenOnlyFolderLoadingIsOn()
    {
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var dal = new MITEBEX_DBWebFolderDAL(new MITEBEX_RootService(), Path.Combine(Path.GetTempPath(), "fenretix_" + Path.GetRandomFileName()), MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        dal.ItemFileExtension = ".xml";
        dal.BackupFileExtension = ".bak";
        dal.CodeType = typeof(MITEBEX_StringCode);
        dal.Behaviour.IsDataSavingToDbEnabled = false;
        dal.Behaviour.IsDataLoadingFromDbEnabled = false;   // the database keeps its precedence, but is not read
        dal.SaveData(Order("5"), new MITEBEX_StringCode("ord1"), MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);
        dal.SaveData(Order("5"), new MITEBEX_StringCode("ord2"), MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);
        dal.SaveData(Order("6"), new MITEBEX_StringCode("ord3"), MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);

        Assert.Equal(2, dal.FindBySearchHandler("/order[table='5']", null, sa).Length);
        Assert.Equal(2, dal.CountBySearchHandler("/order[table='5']", null, sa));
    }
}
