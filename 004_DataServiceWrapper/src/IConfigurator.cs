/*
 * Holds a database connection string, a web service URL and credentials set through Configure,
 * then passes them to a handler that BuildHandler creates for the requested type. Configure must
 * run first, or BuildHandler passes null strings, the default for unset fields. COM clients reach
 * both methods through the dual interface with fixed dispatch IDs.
 */
using System;
using System.Runtime.InteropServices;
using DataServiceWrapper.Interfaces;
using DataServiceWrapper.Handlers;
using DataServiceWrapper.Utils;

namespace DataServiceWrapper
{
    public enum HandlerTypes
    {
        GIACENZA_HANDLER
    };

    [Guid("D72F9F90-5A5F-512B-8F77-E0F3B7B7B77F")]
    [ComSourceInterfaces(typeof(IWrapperConfigurator))]
    [ClassInterface(ClassInterfaceType.None)]
    public class WrapperConfigurator : IWrapperConfigurator
    {
        private string connectionDB;
        private string URL;
        private string userWS;
        private string pwdWS;

        public void Configure(string connDB, string wsURL, string user, string pwd)
        {
            connectionDB = connDB;
            URL = wsURL;
            userWS = user;
            pwdWS = pwd;
        }

        /// <summary>
        /// Each call builds a new handler from the field values current at that moment, so a later
        /// Configure does not change handlers already returned.
        /// </summary>
        public IHandler BuildHandler(HandlerTypes tipo)
        {
            switch (tipo)
            {
                case HandlerTypes.GIACENZA_HANDLER:
                    return new GiacenzaHandler(connectionDB, URL, userWS, pwdWS);
                // Any value other than GIACENZA_HANDLER yields null, so callers must check the
                // result.
                default:
                    return null;
            }
        }
    }

    [Guid("7B3CAB33-A3D3-6BA7-984D-EED1C2948EB1")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IWrapperConfigurator
    {
        [DispId(1)]
        void Configure(string connDB, string wsURL, string user, string pwd);
        [DispId(2)]
        IHandler BuildHandler(HandlerTypes tipo);
    }
}
