/*
 * Declares the COM interface for the pizzeria component: loading and refreshing its state,
 * printing or exporting pending orders, version strings, table handling, a generic database lookup
 * and reporting a waiter's change to an order. Calls are bound through the vtable in declaration
 * order, so members must not be reordered or removed. Most arguments are [In, Out] refs that the
 * component can overwrite.
 */
namespace zennoLia
{
    using ADODB;
    using System;
    using System.Runtime.InteropServices;
    using VBA;

    /// <summary>
    /// The Guid must match the component's registered interface id for casts to succeed.
    /// </summary>
    [Guid("345DEB56-72D7-4CC6-ACF3-0B61650C264E")]
    [ComImport, TypeLibType((short)4304)]
    public interface _Pizzeria
    {
        [DispId(0x60030000)]
        bool loadEx();
        [DispId(0x60030001)]
        bool load();
        [DispId(0x60030002)]
        void stampaComandeInSospeso([In, Out, MarshalAs(UnmanagedType.Interface)] ref zennoLia.ListinoPietanze Listino);
        [DispId(0x60030003)]
        void refresh();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x60030004)]
        string Versione();
        [DispId(0x60030005)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Versione4();
        [DispId(0x60030006)]
        int getNumeroMassimoTavoli();
        [DispId(0x60030008)]
        void output_comandeInSospeso([In, Out, MarshalAs(UnmanagedType.BStr)] ref string nomeStampante, [In, Out] ref PrinterDriverV10.tipoPrt tipoStampante);
        [DispId(0x6003000a)]
        void RipristinaNomiTavoli();
        [DispId(0x6003000b)]
        void NotificaAggiornamentoStatoTavoli();
        /// <summary>
        /// pathExport is the only by-value [In] argument in this interface, so nothing is copied
        /// back into it; returnStrErrors is ref and can carry error text back to the caller.
        /// </summary>
        [DispId(0x6003000d)]
        bool EsportaComandeInSospesoSuCSV([In, Out, MarshalAs(UnmanagedType.Interface)] ref zennoLia.ListinoPietanze Listino, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string returnStrErrors, [In, MarshalAs(UnmanagedType.BStr)] string pathExport);
        /// <summary>
        /// The two return_ arguments are refs through which the component can hand back a list
        /// string and a count; filterBy_idSala is optional, and when omitted the marshaled value is
        /// -1.
        /// </summary>
        [DispId(0x6003000e)]
        bool CheckIfExists_Preorders([In, Out, MarshalAs(UnmanagedType.BStr)] ref string return_stringOf_ElencoComande, [In, Out] ref int return_NrOf_Comande, [In, Out, Optional, DefaultParameterValue(-1)] ref int filterBy_idSala);
        /// <summary>
        /// All three strings are refs passed as BSTRs: a field name, a table name and a where
        /// condition.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x6003000f)]
        string GetDatoFromDb([In, Out, MarshalAs(UnmanagedType.BStr)] ref string locNomeCampoGetValue, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locNomeTabella, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locCondizioneWhere);
        /// <summary>
        /// The result is marshaled as a VARIANT, so the caller gets a boxed object whose type
        /// depends on the component.
        /// </summary>
        [DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SegnalazioneModificaCameriere([In, Out] ref k_ModificheCliente Modifica, [In, Out] ref short idUtente, [In, Out, MarshalAs(UnmanagedType.Interface)] ref zennoLia.Comanda ComandaRif, [In, Out, MarshalAs(UnmanagedType.Interface)] ref zennoLia.RigaComanda RigaRif);
        /// <summary>
        /// Same arguments as the previous method plus Prezzo_Premodifica; it also returns a
        /// VARIANT.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030012)]
        object SegnalazioneModificaCameriereExtended([In, Out] ref k_ModificheCliente Modifica, [In, Out] ref short idUtente, [In, Out, MarshalAs(UnmanagedType.Interface)] ref zennoLia.Comanda ComandaRif, [In, Out, MarshalAs(UnmanagedType.Interface)] ref zennoLia.RigaComanda RigaRif, [In, Out] ref double Prezzo_Premodifica);
        [DispId(0x60030013)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Collection getListOf_ComandeAperte([In, Out, MarshalAs(UnmanagedType.Interface)] ref zennoLia.ListinoPietanze Listino);
    }
}
