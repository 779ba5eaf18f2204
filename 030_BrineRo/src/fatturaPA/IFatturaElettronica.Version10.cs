/*
 * COM-visible interface with one call that exports invoice files from a connection string, an id
 * list, a path and a key, returning a bool.
 */
using System;
using System.Runtime.InteropServices;

namespace fatturaPA
{
    [ComVisible(true)]
    [Guid("D85916F8-59DF-4519-8336-BCAC582CA78D")]
    public interface IFatturaElettronica
    {


        bool EsportaFilesFatture(string sqlConnection,string idFattureCsvFormat,string pathFile,string rsaKEy);

    }
}
