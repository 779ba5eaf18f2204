using System;
using System.Collections.Generic;
using System.Data;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using Xunit;

public class DbXmlDalTests
{
    private static MITEBEX_DbXmlDAL NewDal()
    {
        string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
        Assert.False(string.IsNullOrEmpty(server), "DUE_SQLSERVER must name the SQL Server stand-in (e.g. 127.0.0.1,14330)");
        // the DAL is configured from xml, as its data source list would configure it
        var config = new XmlDocument();
        config.LoadXml("<dal><codeString>orders</codeString>"
            + "<connectionString>Data Source=" + server + ";Initial Catalog=FenreTix;User ID=sa;Password=x</connectionString>"
            + "<loadCommand>XmlItems_Load</loadCommand><saveAllowOverwriteCommand>XmlItems_SaveAllowOverwrite</saveAllowOverwriteCommand>"
            + "<saveDontAllowOverwriteCommand>XmlItems_SaveDontAllowOverwrite</saveDontAllowOverwriteCommand>"
            + "<deleteCommand>XmlItems_Delete</deleteCommand><getAllCodesCommand>XmlItems_GetAllCodes</getAllCodesCommand>"
            + "<checkDataExistenceCommand>XmlItems_CheckDataExistence</checkDataExistenceCommand></dal>");
        var dal = new MITEBEX_DbXmlDAL(new MITEBEX_RootService());
        dal.FromXmlNode(config.DocumentElement);
        return dal;
    }

    [Fact]
    public void ItemsAreSavedLoadedListedAndDeletedThroughTheStoredProcedures()
    {
        var dal = NewDal();
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var key = new MITEBEX_StringCode("ord-" + Guid.NewGuid().ToString("N"));
        var doc = new XmlDocument();
        doc.LoadXml("<order><table>7</table></order>");

        dal.SaveData(doc.DocumentElement, key, MITEBEX_DataSourceSaveMode.DontAllowOverwrite, sa);
        Assert.True(dal.CheckDataExistence(key, sa));
        Assert.Throws<System.Data.SqlClient.SqlException>(() => dal.SaveData(doc.DocumentElement, key, MITEBEX_DataSourceSaveMode.DontAllowOverwrite, sa));

        doc.DocumentElement["table"].InnerText = "8";
        dal.SaveData(doc.DocumentElement, key, MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);
        Assert.Equal("8", dal.LoadData(key, sa)["table"].InnerText);
        Assert.Contains(dal.GetAllKeys(), k => k.Value == key.Value);

        dal.DeleteData(key, sa);
        Assert.False(dal.CheckDataExistence(key, sa));
        var missing = Assert.Throws<MITEBEX_InvalidOperationException>(() => dal.LoadData(key, sa));
        Assert.Equal(8882002, missing.Code);
    }

    [Fact]
    public void DbFileDalsLoadAnItemThatOnlyTheFilesHoldWhenTheDatabaseComesFirst()
    {
        string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
        Assert.False(string.IsNullOrEmpty(server), "DUE_SQLSERVER must name the SQL Server stand-in (e.g. 127.0.0.1,14330)");
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var key = new MITEBEX_StringCode("ord-" + Guid.NewGuid().ToString("N"));
        var fileDal = new MITEBEX_DBFileDAL(new MITEBEX_RootService(), System.IO.Path.Combine(System.IO.Path.GetTempPath(), "fenretix_" + System.IO.Path.GetRandomFileName()), MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        fileDal.ConnectionString = "Data Source=" + server + ";Initial Catalog=FenreTix;User ID=sa;Password=x";
        fileDal.LoadCommand = "XmlItems_Load";
        fileDal.CheckDataExistenceCommand = "XmlItems_CheckDataExistence";
        var folderDal = new MITEBEX_DBFolderDAL(new MITEBEX_RootService(), System.IO.Path.Combine(System.IO.Path.GetTempPath(), "fenretix_" + System.IO.Path.GetRandomFileName()), MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        folderDal.ConnectionString = fileDal.ConnectionString;
        folderDal.LoadCommand = "XmlItems_Load";
        folderDal.CheckDataExistenceCommand = "XmlItems_CheckDataExistence";
        foreach (var dal in new Tuple<MITEBEX_FSDAL, MITEBEX_DbFsDALBehaviour>[] { Tuple.Create((MITEBEX_FSDAL)fileDal, fileDal.Behaviour), Tuple.Create((MITEBEX_FSDAL)folderDal, folderDal.Behaviour) })
        {
            dal.Item1.ItemFileExtension = ".xml";
            dal.Item1.BackupFileExtension = ".bak";
            dal.Item1.CodeType = typeof(MITEBEX_StringCode);
            dal.Item2.IsDataSavingToDbEnabled = false;
            dal.Item1.SaveData(FolderDalTests.Order("3"), key, MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);

            // both stores are read, the database first: the item is not there, so it comes from the files
            Assert.Equal("3", dal.Item1.LoadData(key, sa)["table"].InnerText);
        }
    }

    [Fact]
    public void DbScriptInReaderModeGivesARowsReaderStillOpen()
    {
        var dal = NewDal();
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        string code = "ord-" + Guid.NewGuid().ToString("N");
        dal.SaveData(FolderDalTests.Order("9"), new MITEBEX_StringCode(code), MITEBEX_DataSourceSaveMode.AllowOverwrite, sa);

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
        var dal = NewDal();
        object count = dal.ExecuteScript("XmlItems_CheckDataExistence", "StoredProcedure", "ExecuteScalar", new Dictionary<string, object> { { "PK", null } }, MITEBEX_IdentityProfile.CreateSuperAdministrator());
        Assert.Equal(0, Convert.ToInt32(count));
    }
}
