/*
 * Declares two COM-imported classes, VariazioneRigaComandaClass and ZonaConsegnaClass, whose
 * members have no .NET bodies. Each member is an extern InternalCall that the runtime forwards to
 * the underlying COM object, so all state lives on the COM side. Property values are exposed as
 * get_/set_ method pairs that share one DispId. Setters and most method arguments are passed by
 * ref with In and Out, so the COM code can write back into the caller's variables. Strings cross
 * the boundary as BSTRs and object arguments as interface pointers.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [ComImport]
    [Guid("9004AB2F-F52F-4068-8A2B-766B2E150826")]
    [TypeLibType((short)2)]
    [ComConversionLoss]
    [ClassInterface((short)0)]
    public partial class VariazioneRigaComandaClass : _VariazioneRigaComanda, VariazioneRigaComanda
    {
        /// <summary>
        /// This getter and the setter below share one DispId, so they form the get and put of a
        /// single COM property, lingua.
        /// </summary>
        [DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern LinguaListino get_lingua();

        /// <summary>
        /// Because the value is taken by ref, C# callers must pass a variable rather than a literal
        /// or expression.
        /// </summary>
        [DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_lingua([In] [Out] ref LinguaListino p0);

        /// <summary>
        /// Returns the Faxdata property's VBA.Collection as a COM interface pointer; it pairs with
        /// set_Faxdata through the shared DispId.
        /// </summary>
        [DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern VBA.Collection get_Faxdata();

        [DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_Faxdata([In] [Out] [MarshalAs(UnmanagedType.Interface)] ref VBA.Collection p0);

        /// <summary>
        /// Takes no arguments, so it works only on state the COM object already holds.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void loadCdp();

        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void eliminaVariazioneRigaComanda();

        /// <summary>
        /// Takes the same arguments as nuovaVariazioneRigaComanda plus
        /// countVariazioniGiaEsistentiPerRigaComanda and m_ChiaveComposizione, and none is
        /// optional, so a caller must supply all seventeen variables.
        /// </summary>
        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void nuovaVariazioneRigaComanda_bis(
            [In] [Out] ref LinguaListino lingua,
            [In] [Out] ref int idRiga,
            [In] [Out] ref int idTavolo,
            [In] [Out] ref int idSala,
            [In] [Out] ref int idComandaAdd,
            [In] [Out] ref tipoComanda typeComanda,
            [In] [Out] ref kTipoVariazione tipoVar,
            [In] [Out] ref formatiPietanza formatoRigaMaster,
            [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref Variazione var,
            [In] [Out] ref short idPrezzo,
            [In] [Out] ref int turno,
            [In] [Out] ref int idRigaMaster_Composta,
            [In] [Out] ref double qta,
            [In] [Out] ref short nrFamiglia,
            [In] [Out] ref int m_idMenuDelGiorno,
            [In] [Out] ref int countVariazioniGiaEsistentiPerRigaComanda,
            [In] [Out] ref int m_ChiaveComposizione);

        /// <summary>
        /// The first eight arguments are required; from var onward each is Optional, and
        /// DefaultParameterValue gives the value used when a caller leaves it out. For example,
        /// idPrezzo and nrFamiglia become 1, qta becomes 1.0, and turno, idRigaMaster_Composta and
        /// m_idMenuDelGiorno become -1. IDispatchConstant marks var's default as a
        /// dispatch-interface constant.
        /// </summary>
        [DispId(1610809368)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void nuovaVariazioneRigaComanda(
            [In] [Out] ref LinguaListino lingua,
            [In] [Out] ref int idRiga,
            [In] [Out] ref int idTavolo,
            [In] [Out] ref int idSala,
            [In] [Out] ref int idComandaAdd,
            [In] [Out] ref tipoComanda typeComanda,
            [In] [Out] ref kTipoVariazione tipoVar,
            [In] [Out] ref formatiPietanza formatoRigaMaster,
            [Optional] [In] [Out] [MarshalAs(UnmanagedType.Interface)] [IDispatchConstant] ref Variazione var,
            [Optional] [DefaultParameterValue((short)1)] [In] [Out] ref short idPrezzo,
            [DefaultParameterValue(-1)] [In] [Out] [Optional] ref int turno,
            [Optional] [DefaultParameterValue(-1)] [In] [Out] ref int idRigaMaster_Composta,
            [Optional] [DefaultParameterValue(1.0)] [In] [Out] ref double qta,
            [DefaultParameterValue((short)1)] [In] [Out] [Optional] ref short nrFamiglia,
            [Optional] [DefaultParameterValue(-1)] [In] [Out] ref int m_idMenuDelGiorno);

        /// <summary>
        /// All three arguments are by ref with In and Out, so after the call idRiga, idComanda_load
        /// and lingua may hold values written by the COM object.
        /// </summary>
        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void load(
            [In] [Out] ref int idRiga,
            [In] [Out] ref int idComanda_load,
            [In] [Out] ref LinguaListino lingua);

        /// <summary>
        /// set_prezzo and get_prezzo share a DispId, making them the put and get of one double
        /// property.
        /// </summary>
        [DispId(1745027084)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_prezzo([In] [Out] ref double p0);

        [DispId(1745027084)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double get_prezzo();

        /// <summary>
        /// TipoVariazione is read and written as the kTipoVariazione enum rather than a raw
        /// integer.
        /// </summary>
        [DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_TipoVariazione([In] [Out] ref kTipoVariazione p0);

        [DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern kTipoVariazione get_TipoVariazione();

        /// <summary>
        /// aliquotaIva is a double property; this setter and the getter below share its DispId.
        /// </summary>
        [DispId(1745027082)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_aliquotaIva([In] [Out] ref double p0);

        [DispId(1745027082)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double get_aliquotaIva();

        /// <summary>
        /// get_descrizione and set_descrizione share one DispId. descrizione_Lingua and
        /// descrizione_Lingua_Set are separate methods with their own DispIds that take the
        /// LinguaListino to read or write.
        /// </summary>
        [DispId(1745027081)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_descrizione();

        [DispId(1610809371)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string descrizione_Lingua(
            [In] [Out] ref LinguaListino linguaToGet);

        /// <summary>
        /// value travels as a BSTR by ref, so the COM side can change the caller's string as well
        /// as store it.
        /// </summary>
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void descrizione_Lingua_Set(
            [In] [Out] ref LinguaListino linguaToSet,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string value);

        [DispId(1745027081)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_descrizione(
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// qta is a double property, paired with set_qta through the shared DispId.
        /// </summary>
        [DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double get_qta();

        [DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_qta([In] [Out] ref double p0);

        /// <summary>
        /// idListinoAttivo is an int property, read here and written by set_idListinoAttivo below.
        /// </summary>
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_idListinoAttivo();

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_idListinoAttivo([In] [Out] ref int p0);

        /// <summary>
        /// Passes four BSTR strings by ref in one COM call, one for each descrizione_Lingua
        /// parameter.
        /// </summary>
        [DispId(1610809376)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UpdateDescrizioniLingue(
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua1,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua2,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua3,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua4);
    }

    [ComImport]
    [Guid("18ABC461-8114-4285-9839-95B8873826F9")]
    [ClassInterface((short)0)]
    [TypeLibType((short)2)]
    public partial class ZonaConsegnaClass : _ZonaConsegna, ZonaConsegna
    {
        /// <summary>
        /// ZonaConsegnaClass follows the same pattern: load takes the id by ref, and the remaining
        /// members are COM calls with no .NET body.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void load([In] [Out] ref int id);

        /// <summary>
        /// Returns the bool produced by the COM call; the shown code does not say what true or
        /// false means.
        /// </summary>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool eliminaZona();

        /// <summary>
        /// Takes no arguments and returns an int from the COM object.
        /// </summary>
        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int creaZona();

        /// <summary>
        /// descrizione here is a different property from VariazioneRigaComandaClass's, with its own
        /// DispId shared only with get_descrizione below.
        /// </summary>
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_descrizione(
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_descrizione();

        /// <summary>
        /// coloreAssociato is a plain int property on the COM side, with set and get sharing one
        /// DispId.
        /// </summary>
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_coloreAssociato([In] [Out] ref int p0);

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_coloreAssociato();

        /// <summary>
        /// idSala is an int property whose setter and getter share one DispId.
        /// </summary>
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_idSala([In] [Out] ref int p0);

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_idSala();

        /// <summary>
        /// Peso is a double property, so fractional values pass through unchanged in type.
        /// </summary>
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_Peso([In] [Out] ref double p0);

        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double get_Peso();

        /// <summary>
        /// Takes idCliente by ref and returns the bool result of the COM call.
        /// </summary>
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool associaZona([In] [Out] ref int idCliente);
    }
}

namespace zennoLia
{
}
