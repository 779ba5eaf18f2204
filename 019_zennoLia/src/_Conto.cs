/*
 * Declares the .NET view of a COM dual interface for a bill (conto) object, so managed code can
 * call into its COM implementation. No member has a managed body: every call is forwarded to the
 * COM object through its vtable slot, or through its dispatch ID for late-bound callers. Each
 * get_/set_ pair shares one DispId, so late binding sees a single property. Most parameters are
 * [In, Out] by reference, so the COM side can write new values back into the caller's variables.
 * Warning 1591 is silenced because these public members carry no XML documentation.
 */
#pragma warning disable 1591

namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID the runtime asks the COM object for, so changing it makes casts
    /// to _Conto fail. TypeLibType 4304 is 0x10D0, which combines the hidden, dual, nonextensible
    /// and dispatchable flags.
    /// </summary>
    [Guid("70932220-8216-477F-9B9B-61665AC49913")]
    [TypeLibType(4304)]
    [ComConversionLoss]
    [ComImport]
    public interface _Conto
    {
        /// <summary>
        /// InternalCall on a ComImport member tells the runtime to send the call to the COM object
        /// instead of looking for a managed body.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030014)]
        Conto GetContoRigheNonFiscali();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030010)]
        LinguaListino get_lingua();

        /// <summary>
        /// The setter takes its value by reference as RHS and reuses the getter's DispId
        /// 0x68030010.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030010)]
        void set_lingua([In, Out] ref LinguaListino RHS);

        /// <summary>
        /// All three arguments are passed in both directions, so the callee can overwrite tipo,
        /// idTestata and the BSTR connection string; pass variables, not values you need unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030015)]
        void salvaInformazioniDocumento([In, Out] ref OptionManager.documentoConto tipo, [In, Out] ref int idTestata, [MarshalAs(UnmanagedType.BStr), In, Out] ref string connStringPreconti);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030016)]
        void includiComandaNelConto_ByRifComanda([MarshalAs(UnmanagedType.Interface), In, Out] ref Comanda comandaConto);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030017)]
        void includiComandaCompleta();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030018)]
        void includiComandaCompletaAsporto([MarshalAs(UnmanagedType.Interface), In, Out] ref Comanda comandaConto);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001A)]
        void AddRigaContoInListaMPF([In, Out] ref int riga, [In, Out] ref int idComanda);

        /// <summary>
        /// The flag is optional and defaults to false, so callers may leave it out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001B)]
        void annullaConto([Optional, DefaultParameterValue(false), In, Out] ref bool isComandaAsporto);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000C)]
        int get_cliente();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000C)]
        void set_cliente([In, Out] ref int RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001C)]
        void loadEx([In, Out] ref int id, [In, Out] ref int idComandaConto);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001D)]
        void creaConto([In, Out] ref int idComandaConto);

        /// <summary>
        /// Returns a RigaComanda interface pointer. All six inputs, including qta and
        /// hasBeenSplitted, travel by reference and may come back changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003001E)]
        RigaComanda addRiga([MarshalAs(UnmanagedType.Interface), In, Out] ref RigaComanda riga, [In, Out] ref double qta, [In, Out] ref int idTavolo, [In, Out] ref int idSala, [In, Out] ref bool hasBeenSplitted, [In, Out] ref int idUtente);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001F)]
        void deleteConto();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030020)]
        void cancelRiga([MarshalAs(UnmanagedType.Interface), In, Out] ref RigaComanda rigaToCancel);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030005)]
        bool get_calcoloResto_Locked();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030005)]
        void set_calcoloResto_Locked([In, Out] ref bool RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030022)]
        void ordinaConto();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030023)]
        void ordinaContoStampa();

        /// <summary>
        /// The three strings are marshalled as BSTR by reference. idContoRichiesta_PDA is optional
        /// and defaults to -1 when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030025)]
        bool preparaStampa_PrecontoCortesia([MarshalAs(UnmanagedType.BStr), In, Out] ref string nomeTavolo, [MarshalAs(UnmanagedType.BStr), In, Out] ref string nomeSala, [MarshalAs(UnmanagedType.BStr), In, Out] ref string percorsoOutputFileXML, [Optional, DefaultParameterValue(-1), In, Out] ref int idContoRichiesta_PDA);

        /// <summary>
        /// Same parameter shape and defaults as the preceding method, but bound to its own DispId
        /// 0x60030026.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030026)]
        bool preparaStampa_Sospeso([MarshalAs(UnmanagedType.BStr), In, Out] ref string nomeTavolo, [MarshalAs(UnmanagedType.BStr), In, Out] ref string nomeSala, [MarshalAs(UnmanagedType.BStr), In, Out] ref string percorsoOutputFileXML, [Optional, DefaultParameterValue(-1), In, Out] ref int idContoRichiesta_PDA);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030027)]
        bool RemoveServizio();

        /// <summary>
        /// Here the setter is declared before the getter; the pair still shares DispId 0x68030004,
        /// and this order is part of the vtable layout.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030004)]
        void set_CF_PIVA([MarshalAs(UnmanagedType.BStr), In, Out] ref string RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x68030004)]
        string get_CF_PIVA();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        RistampaDoc get_InfoRistampa();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030003)]
        void set_InfoRistampa([MarshalAs(UnmanagedType.Interface), In, Out] ref RistampaDoc RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030002)]
        void set_Valuta2([MarshalAs(UnmanagedType.BStr), In, Out] ref string RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030002)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_Valuta2();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030001)]
        void set_ImportoValuta2([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030001)]
        double get_ImportoValuta2();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030000)]
        void set_CambioValuta2([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030000)]
        double get_CambioValuta2();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030029)]
        bool getCalcoloServizioAttivoInComanda();

        /// <summary>
        /// The result is a VBA.Collection COM object, marshalled as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003002A)]
        VBA.Collection getListOfTallonToPrint();

        /// <summary>
        /// retStrError is a BSTR passed by reference, so the callee can write a string back into it
        /// alongside the bool result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003002C)]
        bool BackupRigheComandaDelConto([MarshalAs(UnmanagedType.BStr), In, Out] ref string retStrError);
    }
}

#pragma warning restore 1591
