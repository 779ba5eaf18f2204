using System;
using Due.Events;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Data.EntityClient;
using System.ComponentModel;
using Due.Globalization;
using Due.Sys;
using Due.Utils;

namespace Due.Data {
  // Low and UnderAlertQty are the names other callers give to Warning, Excedeed and OutOfStorage the ones for Error.
  // Order matters: ToString() must still give Ok, Warning and Error (the resource keys).
  public enum Due_StorageAlertLevel {
    Ok = 0,
    Low = 1,
    UnderAlertQty = 1,
    Warning = 1,
    Excedeed = 2,
    Error = 2,
    OutOfStorage = 2
  }

  public interface Due_IDbConnectionProvider {
    IDbConnection GetNewConnection();
  }

  public interface Due_IDbConnectionStringProvider {
    string ConnectionString { get; }
  }

  public enum Due_XmlRecordCommandType {
    Insert = 1,
    Update = 2,
    Delete = 3
  }

  public enum Due_DbConnectionTypeAliases {
    [Description("Sql Server")]
    [Due_ConnectionType(typeof(SqlConnection))]
    SqlServer = 0,
    [Due_ConnectionType(typeof(OleDbConnection))]
    [Description("Access (OLEDB)")]
    OleDB = 1,
    // OleDb is the name other callers give to OleDB
    [Due_ConnectionType(typeof(OleDbConnection))]
    [Description("Access (OLEDB)")]
    OleDb = 1,
    [Due_ConnectionType(typeof(EntityConnection))]
    [Description("Entity Framework")]
    EntityFramework = 2,
    // the provider is named by the connection string ("Provider=..."), as OLE DB does
    [Due_ConnectionType(typeof(OleDbConnection))]
    [Description("Unknown (OLEDB provider)")]
    UnknownDbConnection = 3
  }

  public interface Due_IConnectionManager : Due_IBaseManager, Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever, Due_IDbConnectionProvider {

    string ConnectionString { get; }

    string ConnectionType { get; }

    IDbConnection GetNewConnection(Due_DbConnectionTypeAliases connectionType, Type containerType);

    void SetConnectionProvider(Due_IDbConnectionProvider connProv);

    bool IsDelegatingConnectionGeneration { get; }

    void CopyConnectionSettingsToConfiguration();

    SqlConnection GetNewSqlConnection();
    OleDbConnection GetNewOleDbConnection();

    EntityConnection GetNewEntityConnection(Type entityContainerType);

    void ClearGlobalConnectionString();

    int CommandTimeout { get; }

  }

  public interface Due_IConnectionStringByConfigurationProvider {
    string GetConnectionStringConfigKey();

    string GetConnectionTypeStrConfigKey();
  }

}
