/*
 * IDispatch COM interface exposing the invoice export call as dispatch id 1, so late-bound callers
 * can reach it; returns a bool.
 */
using System;
using System.Runtime.InteropServices;

namespace fatturaPA
{
    [ComVisible(true)][Guid("480D2686-19E2-4BE7-901E-34866A5AD5F6")][InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]

    public interface IFatturaElettronica
    {

        [DispId(1)]
        bool EsportaFilesFatture(string sqlConnection,string idFattureCsvFormat, string pathFile, string rsaKEy);
        
    }
}
