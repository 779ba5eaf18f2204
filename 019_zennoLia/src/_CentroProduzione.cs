/*
 * Declares a COM interface, identified by its GUID, through which managed code calls into an
 * external COM object; the runtime marshals every call, so no member has a managed body. Most
 * members come as get_/set_ pairs that share one DispId, which late-bound clients see as a single
 * property. Every argument is passed by reference with In and Out, so the COM side may write back
 * into the caller's variable. Strings cross as BSTRs, collections as VBA.Collection interfaces,
 * and arrays as SafeArrays of user-defined records.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID must match the interface ID the COM object answers to, or casting the object to
    /// this interface throws InvalidCastException. Member order here fixes the vtable slot of each
    /// early-bound call, so reordering, inserting or removing members sends calls to the wrong
    /// native method.
    /// </summary>
    [ComImport, Guid("552F2A20-63A1-4992-9E05-A8F55E729201"), TypeLibType((short) 0x10d0)]
    public interface _CentroProduzione
    {
        /// <summary>
        /// Because id is passed by ref, the callee may change the caller's variable, so read it
        /// again after the call if its value matters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030013)]
        void load([In, Out] ref int id);
        /// <summary>
        /// This getter and set_lingua share DispId 0x68030011, so late-bound callers see them as
        /// one property of type LinguaListino.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030011)]
        LinguaListino get_lingua();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030011)]
        void set_lingua([In, Out] ref LinguaListino p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030010)]
        LinguaListino get_linguaAggiuntiva();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030010)]
        void set_linguaAggiuntiva([In, Out] ref LinguaListino p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000f)]
        bool get_visibileAsporto();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000f)]
        void set_visibileAsporto([In, Out] ref bool p0);
        /// <summary>
        /// The setter comes before the getter here, unlike lingua; keep that order, since the
        /// vtable slot follows declaration order and not property grouping.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000e)]
        void set_id([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000e)]
        int get_id();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000d)]
        void set_attivo([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000d)]
        bool get_attivo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000c)]
        void set_ShowOnEco([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000c)]
        bool get_ShowOnEco();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000b)]
        bool get_predefinito();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000b)]
        void set_predefinito([In, Out] ref bool p0);
        /// <summary>
        /// The marshaller turns the returned BSTR into a managed string and frees the native copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000a)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_descrizione();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000a)]
        void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030009)]
        void set_indexStampante([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030009)]
        int get_indexStampante();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)]
        void RestoreStampanteDefault();
        /// <summary>
        /// The VBA.Collection type comes from the referenced VBA type library; the object is
        /// returned as an interface pointer, not copied into a managed collection.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VBA.Collection GetEmptyCollectionFaxOrderman();
        /// <summary>
        /// Both arguments go by ref, so the COM side may replace the Comanda or Collection object
        /// that the caller's variables point to.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030018)]
        bool SendFaxOrderman([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda ComandaToPrint, [In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection Faxdata);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)]
        prn_tipoStampante get_TipoStampante_Attiva();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)]
        void set_TipoStampante_Attiva([In, Out] ref prn_tipoStampante p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005)]
        void set_Stampante_attiva([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_Stampante_attiva();
        /// <summary>
        /// The getters and setters of portataMassima and NrMaxConsegneEffettuabili are interleaved
        /// rather than paired; that order is part of the vtable layout and must stay.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002)]
        double get_portataMassima();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)]
        double get_NrMaxConsegneEffettuabili();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002)]
        void set_portataMassima([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)]
        void set_NrMaxConsegneEffettuabili([In, Out] ref double p0);
        /// <summary>
        /// A DateTime passed here is marshaled as an OLE Automation date.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030019)]
        double occupazionePercentuale([In, Out] ref DateTime oraTarget, [In, Out] ref int intervalloMinuti);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001a)]
        double comandeDaConsegnare([In, Out] ref DateTime oraTarget, [In, Out] ref int intervalloMinuti);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001b)]
        double comandeDaRitirare([In, Out] ref DateTime oraTarget, [In, Out] ref int intervalloMinuti);
        /// <summary>
        /// vettoreComande is a SafeArray of comandaLight records passed by ref; the callee may hand
        /// back a different array, so read the variable after the call instead of keeping the array
        /// that was passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001d)]
        void getComandeAsportoGiornaliere([In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(comandaLight))] ref Array vettoreComande, [In, Out] ref DateTime oraInizio, [In, Out] ref DateTime oraFine);
        /// <summary>
        /// Index is a 16-bit short and idStampante a 32-bit int; a ref argument must match its type
        /// exactly, so an int index has to be cast to a short variable first.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001e)]
        bool setStampanteCopia([In, Out] ref short Index, [In, Out] ref int idStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001f)]
        bool setStampanteBalance([In, Out] ref int idStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)]
        int getStampanteCopia([In, Out] ref short Index);
        /// <summary>
        /// The SafeArray of stampanteCopiaComanda records comes back through the ref parameter,
        /// separately from the int return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030022)]
        int getVettoreStampantiCopie([In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(stampanteCopiaComanda))] ref Array vettoreStampanti);
        /// <summary>
        /// Besides the returned string, the four ret_ parameters are outputs written by the COM
        /// side; pass variables and read them after the call. The same shape recurs in the
        /// following balancing and backup members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030023)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string LoadBalancing_ProxStampanteDaUsare([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_NomePrt, [In, Out] ref prn_tipoStampante ret_TipoPrt, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_IpStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_PortStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
        bool LoadBalancing_ConfermaUsoStampante([In, Out, MarshalAs(UnmanagedType.BStr)] ref string nomeStampanteUsata);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string LoadBalancing_NomeUltimaStampanteUsata();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
        bool LoadBalancing_PrenotaStampante();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030027)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string LoadBalancing_GetStampanteBalancePrenotata([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_NomePrt, [In, Out] ref prn_tipoStampante ret_TipoPrt, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_IpStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_PortStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030028)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetStampanteBackup([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_NomePrt, [In, Out] ref prn_tipoStampante ret_TipoPrt, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_IpStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_PortStampante);
        /// <summary>
        /// Unlike GetStampanteBackup, this takes the main printer name as an extra leading ref
        /// input before the same four output parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030029)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetStampanteBackup_ByMainPrinter([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NameMainPrinter, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_NomePrt, [In, Out] ref prn_tipoStampante ret_TipoPrt, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_IpStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ret_PortStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002a)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VBA.Collection GetListStampantiBackup_ByMainPrinter([In, Out, MarshalAs(UnmanagedType.BStr)] ref string mainPrinterName);
        /// <summary>
        /// These last two members must stay at the end in this order to keep their vtable slots.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002c)]
        int creaCentroProduzione();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002d)]
        bool eliminaCentro();
    }
}
