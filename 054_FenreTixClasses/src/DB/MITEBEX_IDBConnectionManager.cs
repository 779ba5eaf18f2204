/*
 * Defines a named, enableable, resettable and validatable database connection manager. It acts as
 * a service and a service provider, has a code and a parent service, and can attach and detach
 * services. It loads, saves and serializes itself to XML or to a data source. It also carries
 * impersonation, debug, design-mode and safe-execution settings. Its own members hold a connection
 * string and a connection class, and it hands out MITEBEX_IDatabaseProxy objects, which expose the
 * same two settings and run commands.
 */
using System;
using System.Xml.Serialization;

using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.DB {
    /// <summary>
    /// Interface for the approriate DB connection manager class.
    /// <br>The repeated use of this interface implies that several
    /// implementations can coexist on the same app domain</br>
    /// </summary>
    public interface MITEBEX_IDBConnectionManager : 
        FenreTix.Classes.Services.MITEBEX_IService, 
        MITEBEX_IEnable, 
        MITEBEX_IResettable, 
        MITEBEX_IValid, 
        MITEBEX_IHasName_Get, 
        FenreTix.Classes.GenericInterfaces.MITEBEX_IHasName_Get<string>, 
        FenreTix.Classes.Xml.MITEBEX_IXmlSerializableDeserializable, 
        MITEBEX_ISafeExecutionMode,
        MITEBEX_IDebuggable, 
        MITEBEX_IDesignMode, 
        FenreTix.Classes.DataSource.MITEBEX_IDataSourceDeserializable, 
        FenreTix.Classes.DataSource.MITEBEX_IDataSourceSerializable, 
        FenreTix.Classes.Services.MITEBEX_IServiceProvider, 
        FenreTix.Classes.DataSource.MITEBEX_IHasSerializatioDeserializationDataSource, 
        FenreTix.Classes.DataSource.MITEBEX_ISave, 
        FenreTix.Classes.GenericInterfaces.MITEBEX_Initialize<FenreTix.Classes.Codes.MITEBEX_ICode>, 
        FenreTix.Classes.Codes.MITEBEX_IHasCode<FenreTix.Classes.Codes.MITEBEX_ICode>, 
        FenreTix.Classes.GenericInterfaces.MITEBEX_IAttach<FenreTix.Classes.Services.MITEBEX_IService>, 
        FenreTix.Classes.GenericInterfaces.MITEBEX_IDetach<FenreTix.Classes.Services.MITEBEX_IService>, 
        FenreTix.Classes.GenericInterfaces.MITEBEX_IDetach<FenreTix.Classes.Codes.MITEBEX_ICode>, 
        FenreTix.Classes.Security.MITEBEX_IImpersonated, 
        FenreTix.Classes.Utils.MITEBEX_IHasParent<FenreTix.Classes.Services.MITEBEX_IService>,
        FenreTix.Classes.DataSource.MITEBEX_ILoad<FenreTix.Classes.Codes.MITEBEX_ICode>, 
        FenreTix.Classes.DataSource.MITEBEX_ILoad
    {
        string ConnectionString { get; set; }
        // Names the ADO.NET connection class to create, so one manager contract can serve several
        // providers.
        Type ConnectionType { get; set; }
        // Returns a proxy that runs commands; each proxy has its own ConnectionString and
        // ConnectionType properties.
        MITEBEX_IDatabaseProxy GetNewProxy();
	}
}
