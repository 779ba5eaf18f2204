/*
 * _VariazioneRigaComanda is an imported COM interface, so .NET code calls its members through the
 * runtime's COM interop. Each COM property appears as a get_/set_ pair sharing one DispId, and
 * each setter takes its value by ref. No member has PreserveSig, so a failing HRESULT reaches the
 * caller as a COMException.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using VBA;

    /// <summary>
    /// The Guid must equal the COM interface's IID, since ComImport binds by it; the TypeLibType
    /// flags 0x10d0 mark the interface hidden, dual, non-extensible and dispatchable.
    /// </summary>
    [Guid("FA2B403B-BD04-4DF4-BBB0-7C6BA270F538")]
    [TypeLibType((short) 0x10d0)]
    [ComImport, ComConversionLoss]
    public interface _VariazioneRigaComanda
    {
        /// <summary>
        /// get_lingua and set_lingua share DispId 0x68030012 and so form the single lingua
        /// property; keep both ids equal when editing.
        /// </summary>
        [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        LinguaListino get_lingua();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030012)]
        void set_lingua([In, Out] ref LinguaListino p0);
        /// <summary>
        /// Faxdata exchanges a VBA Collection marshalled as an interface pointer, and its getter
        /// and setter share DispId 0x68030011.
        /// </summary>
        [DispId(0x68030011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Collection get_Faxdata();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030011)]
        void set_Faxdata([MarshalAs(UnmanagedType.Interface), In, Out] ref Collection p0);
        /// <summary>
        /// loadCdp and eliminaVariazioneRigaComanda take no arguments and return nothing, so a
        /// failure reaches the caller as a COMException.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030015)]
        void loadCdp();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030016)]
        void eliminaVariazioneRigaComanda();
        /// <summary>
        /// The _bis form takes every argument as required and adds
        /// countVariazioniGiaEsistentiPerRigaComanda and m_ChiaveComposizione, giving 17 arguments
        /// against 15 for nuovaVariazioneRigaComanda.
        /// </summary>
        [DispId(0x60030017), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void nuovaVariazioneRigaComanda_bis([In, Out] ref LinguaListino lingua, [In, Out] ref int idRiga, [In, Out] ref int idTavolo, [In, Out] ref int idSala, [In, Out] ref int idComandaAdd, [In, Out] ref tipoComanda typeComanda, [In, Out] ref kTipoVariazione tipoVar, [In, Out] ref formatiPietanza formatoRigaMaster, [In, Out, MarshalAs(UnmanagedType.Interface)] ref Variazione var, [In, Out] ref short idPrezzo, [In, Out] ref int turno, [In, Out] ref int idRigaMaster_Composta, [In, Out] ref double qta, [In, Out] ref short nrFamiglia, [In, Out] ref int m_idMenuDelGiorno, [In, Out] ref int countVariazioniGiaEsistentiPerRigaComanda, [In, Out] ref int m_ChiaveComposizione);
        /// <summary>
        /// Arguments from var onward are optional, and because the interface is ComImport, C#
        /// callers may omit these ref arguments. When omitted, idPrezzo becomes 1, turno -1,
        /// idRigaMaster_Composta -1, qta 1.0, nrFamiglia 1 and m_idMenuDelGiorno -1, while var is a
        /// null dispatch pointer through IDispatchConstant.
        /// </summary>
        [DispId(0x60030018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void nuovaVariazioneRigaComanda([In, Out] ref LinguaListino lingua, [In, Out] ref int idRiga, [In, Out] ref int idTavolo, [In, Out] ref int idSala, [In, Out] ref int idComandaAdd, [In, Out] ref tipoComanda typeComanda, [In, Out] ref kTipoVariazione tipoVar, [In, Out] ref formatiPietanza formatoRigaMaster, [Optional, MarshalAs(UnmanagedType.Interface), IDispatchConstant, In, Out] ref Variazione var, [Optional, DefaultParameterValue((short) 1), In, Out] ref short idPrezzo, [Optional, DefaultParameterValue(-1), In, Out] ref int turno, [In, Out, Optional, DefaultParameterValue(-1)] ref int idRigaMaster_Composta, [Optional, In, Out, DefaultParameterValue(1.0)] ref double qta, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short nrFamiglia, [Optional, DefaultParameterValue(-1), In, Out] ref int m_idMenuDelGiorno);
        /// <summary>
        /// load takes idRiga, idComanda_load and lingua all by ref, so the callee may write back
        /// into the caller's variables.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001a)]
        void load([In, Out] ref int idRiga, [In, Out] ref int idComanda_load, [In, Out] ref LinguaListino lingua);
        /// <summary>
        /// prezzo, TipoVariazione, aliquotaIva, qta and idListinoAttivo follow one pattern: the
        /// setter takes its value by ref and carries the getter's DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000c)]
        void set_prezzo([In, Out] ref double p0);
        [DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double get_prezzo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000b)]
        void set_TipoVariazione([In, Out] ref kTipoVariazione p0);
        [DispId(0x6803000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        kTipoVariazione get_TipoVariazione();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000a)]
        void set_aliquotaIva([In, Out] ref double p0);
        [DispId(0x6803000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double get_aliquotaIva();
        /// <summary>
        /// get_descrizione takes no language, while descrizione_Lingua and descrizione_Lingua_Set
        /// select one by LinguaListino; all of these strings cross as BSTR.
        /// </summary>
        [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_descrizione();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001b)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string descrizione_Lingua([In, Out] ref LinguaListino linguaToGet);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001c)]
        void descrizione_Lingua_Set([In, Out] ref LinguaListino linguaToSet, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);
        /// <summary>
        /// set_descrizione sits apart from its getter but shares DispId 0x68030009, so the two
        /// still form one property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030009)]
        void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double get_qta();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030008)]
        void set_qta([In, Out] ref double p0);
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_idListinoAttivo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002)]
        void set_idListinoAttivo([In, Out] ref int p0);
        /// <summary>
        /// UpdateDescrizioniLingue passes four description strings at once, each as a BSTR by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030020)]
        void UpdateDescrizioniLingue([In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua3, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua4);
    }
}
