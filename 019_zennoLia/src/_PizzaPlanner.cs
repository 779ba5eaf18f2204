/*
 * Declares the COM interface through which .NET code reaches a delivery planner: it resolves an
 * address to a ZonaConsegna, picks a free Pony, returns zones, riders, production centres and
 * deliveries as VBA collections, and prints or exports delivery data. Because the interface is
 * ComImport, each call goes through the COM vtable in declaration order, while the DispIds serve
 * late-bound callers. Every parameter here is a by-reference [In, Out] argument, so the component
 * may write new values back into the caller's variables.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface id used when casting a COM object to this type; if it differs from
    /// the component's registered interface, the cast fails.
    /// </summary>
    [Guid("8886776C-A80D-4B6D-B252-6662E60B17F5")]
    [ComImport, TypeLibType((short)4304)]
    public interface _PizzaPlanner
    {
        /// <summary>
        /// Both ref arguments are [In, Out], so any print time or timer period the component writes
        /// back is visible to the caller after the call.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030000)]
        VBA.Collection getComandeDaStampare([In, Out] ref DateTime oraToPrint, [In, Out] ref int timerPeriod);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030001)]
        ZonaConsegna getZona([In, Out, MarshalAs(UnmanagedType.BStr)] ref string indirizzo, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string comune);
        /// <summary>
        /// zona is Optional, so C# callers may leave it out; the language allows omitting such ref
        /// arguments on ComImport interfaces.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030002)]
        Pony getPonyLibero([In, Out] ref DateTime oraConsegna, [In, Out] ref double durataConsegna, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref ZonaConsegna zona);
        [DispId(0x60030003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VBA.Collection getZone();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030004)]
        VBA.Collection getPony();
        [DispId(0x60030005)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VBA.Collection getCentriProduzione();
        /// <summary>
        /// ponyConsegna and zona are optional and may be omitted; startTime and endTime must always
        /// be supplied.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030006)]
        VBA.Collection getConsegne([In, Out] ref DateTime startTime, [In, Out] ref DateTime endTime, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref Pony ponyConsegna, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref ZonaConsegna zona);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030007)]
        VBA.Collection getConsegneSala([In, Out] ref DateTime startTime, [In, Out] ref DateTime endTime, [In, Out, MarshalAs(UnmanagedType.Interface)] ref Sala Sala, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref Pony ponyConsegna, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref ZonaConsegna zona);
        [DispId(0x60030008)]
        void updateOraPreparazioneConsegne([In, Out] ref double preavvisoPreparazione);
        [DispId(0x60030009)]
        void clearOldConsegne();
        /// <summary>
        /// This variant and the next take the same delivery and printer name; this one adds a
        /// PrinterDriverV10 printer type, the next a spool connection string and an XML path.
        /// </summary>
        [DispId(0x6003000a)]
        void stampaConsegnaPerPony_Prt100([In, Out, MarshalAs(UnmanagedType.Interface)] ref consegnaAsporto consegnaToPrint, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string nomeStampante, [In, Out] ref PrinterDriverV10.tipoPrt tipoStampante);
        [DispId(0x6003000b)]
        void stampaConsegnaPerPony_Windows([In, Out, MarshalAs(UnmanagedType.Interface)] ref consegnaAsporto consegnaToPrint, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string nomeStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string connString_Spool, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathXML);
        [DispId(0x6003000c)]
        void stampaRiepilogoGiornalieroPony([In, Out] ref int idPony, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string nomeStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string connPreconti);
        /// <summary>
        /// All eight filters are required ref arguments, including the three booleans and
        /// idComanda.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003000d)]
        VBA.Collection getConsegne_Filtrate([In, Out] ref DateTime startTime, [In, Out] ref DateTime endTime, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string cliente, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codiceTessera, [In, Out] ref bool consegna, [In, Out] ref bool ritiro, [In, Out] ref bool ordineBanco, [In, Out] ref int idComanda);
        [DispId(0x6003000e)]
        int GetPonyPredefinitoPerOrdiniBanco();
        /// <summary>
        /// The BSTR result is marshaled into a .NET string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x6003000f)]
        string ExportOccupazioneCDP();
    }
}
