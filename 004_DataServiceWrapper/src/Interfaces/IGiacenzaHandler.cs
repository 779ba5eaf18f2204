/*
 * Declares the dual COM interface for the Giacenza queries, with each query returning a string.
 * The queries are selected by lists of warehouse IDs or descriptions, article IDs or barcodes,
 * together with boolean flags.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;

namespace DataServiceWrapper.Interfaces
{
    [Guid("7B3CAB33-A3D3-6BA7-984D-DDE1C9876CA0")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IGiacenzaHandler
    {
        [DispId(1)]
        string GetGiacenza(List<int> listaMagazziniByID, bool saltaBarcodeInesistenti, bool cancellaByMagazzino);
        /// <summary>
        /// This overload shares its name with the method above, but each has its own DispId, so
        /// late-bound clients pick one by ID rather than by parameter type.
        /// </summary>
        [DispId(2)]
        string GetGiacenza(List<string> listaMagazziniByDescrizione, bool saltaBarcodeInesistenti,  bool cancellaByMagazzino);
        [DispId(3)]
        string GetGiacenzaExceptIDLIst(List<int> listaMagazziniByID, bool saltaBarcodeInesistenti, bool cancellaByMagazzino);
        [DispId(4)]
        string GetGiacenzaArticoli(List<int> listaArticoliByID, bool saltaBarcodeInesistenti, bool cancellaByArticolo);
        [DispId(5)]
        string GetGiacenzaArticoliByBarcode(List<string> listaArticoliByBarcode, List<string> listaMagazziniByDescrizione, bool saltaBarcodeInesistenti);
    }
}
