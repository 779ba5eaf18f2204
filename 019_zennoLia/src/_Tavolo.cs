/*
 * Declares a COM interface that managed code uses to drive a table object implemented outside
 * .NET. Each property is a get_/set_ method pair that shares one DispId, and each setter takes its
 * value by reference. The object's fields can be filled together through load or the many-argument
 * loadEx, or read and written one at a time through those pairs. Another group of methods works on
 * pending accounts, and one of them returns an ADODB Recordset. Calls go through interface slots
 * in declaration order, so members must not be reordered, inserted or removed.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    /// <summary>
    /// The Guid is the interface identifier the runtime asks the COM object for when a reference is
    /// cast to this type. If it changes, that request fails and the cast throws
    /// InvalidCastException.
    /// </summary>
    [ComConversionLoss]
    [TypeLibType((short) 4304)]
    [Guid("3119654B-9455-4D31-BC73-6B19522E4615")]
    [ComImport]
    public interface _Tavolo
    {
        /// <summary>
        /// With ComImport, InternalCall means there is no managed body: each call is forwarded to
        /// the COM object's slot at this position, so every member's place in the list below is
        /// significant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809390)]
        void separaTavolo();
        /// <summary>
        /// This getter and its setter share DispId 1745027117, as each property pair here does.
        /// Late-bound callers select the member by that id, while early-bound calls use the slot
        /// position.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027117)]
        bool get_StatoPreOrdine();
        /// <summary>
        /// The argument is [In][Out] by reference, so callers must pass an assignable variable
        /// rather than a literal, and the COM side may write back into it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027117)]
        void set_StatoPreOrdine([In] [Out] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027115)]
        bool get_HasPrenotazione();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027115)]
        void set_HasPrenotazione([In] [Out] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027114)]
        bool get_IsTavoloBanco();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027114)]
        void set_IsTavoloBanco([In] [Out] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027112)]
        bool get_ConsegnatoCaffeAlTavolo();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027112)]
        void set_ConsegnatoCaffeAlTavolo([In] [Out] ref bool p0);
        /// <summary>
        /// The id of the other table is passed by reference, like every argument in this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809391)]
        void unisciATavolo([In] [Out] ref int idTavoloDaUnire);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027110)]
        int get_idListinoAttivo();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027110)]
        void set_idListinoAttivo([In] [Out] ref int p0);

        /// <summary>
        /// Unlike the pairs above, the setter comes before the getter here. That relative order is
        /// part of the slot layout and must stay.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027109)]
        void set_statoTavolo([In] [Out] ref statiTavolo p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027109)]
        statiTavolo get_statoTavolo();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027107)]
        bool get_SottoTavoli_Attivi();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027107)]
        void set_SottoTavoli_Attivi([In] [Out] ref bool p0);
        /// <summary>
        /// Every argument is in/out, so each must be a variable the callee can overwrite. Several
        /// names match properties elsewhere in this interface, such as LDIdSala and idSala. The two
        /// strings cross as BSTR, and the DateTime crosses as a COM date.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809393)]
        bool loadEx([In] [Out] ref int id, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LDdescrizione, [In] [Out] ref int LDIdSala, [In] [Out] ref statiTavolo LDStato, [In] [Out] ref int LDMaxCoperti, [In] [Out] ref bool LDOnWorking, [In] [Out] ref int LDIdUtente, [In] [Out] ref int LDX, [In] [Out] ref int LDY, [In] [Out] ref bool LDUnitoAdAltro, [In] [Out] ref int LDPostiOccupati, [In] [Out] ref bool LDHasContoInAttesa, [In] [Out] ref int LDIdListino, [In] [Out] ref bool LDPortatoConto, [In] [Out] ref int LDAltezza, [In] [Out] ref int LDLarghezza, [In] [Out] ref formaTavolo LDFormaTavolo, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LDStrTavoliUniti, [In] [Out] ref DateTime LDTempoApertura, [In] [Out] ref bool LDInserimentoCoperti, [In] [Out] ref int LDidCameriere, [In] [Out] ref bool LDHasSottoTavoli, [In] [Out] ref bool LDSottoTavoliAttivi, [In] [Out] ref int LDidTavoloMaster, [In] [Out] ref double LDImportoSpesaMinima, [In] [Out] ref double LDImportoComandaAssociata, [In] [Out] ref double LDImportoPagamenti, [In] [Out] ref bool LDHasSoloCoperti);
        /// <summary>
        /// Unlike loadEx, this overload receives only the id and returns just a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809395)]
        bool load([In] [Out] ref int id);
        /// <summary>
        /// The count is passed by reference, so the callee can write a value back into the caller's
        /// variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809400)]
        void refreshNumeroPostiOccupati([In] [Out] ref int ref_postiOccupati);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027103)]
        void set_left([In] [Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027103)]
        int get_left();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027102)]
        void set_top([In] [Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027102)]
        int get_top();

        /// <summary>
        /// The getters for altezza, larghezza and forma come first, and their setters follow at
        /// 101–107 with DispIds 1745027101, 1745027100 and 1745027099. Split pairs still share one
        /// id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027101)]
        int get_altezza();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027100)]
        int get_larghezza();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027099)]
        formaTavolo get_forma();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027101)]
        void set_altezza([In] [Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027100)]
        void set_larghezza([In] [Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027099)]
        void set_forma([In] [Out] ref formaTavolo p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027098)]
        int get_idUtente();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027098)]
        void set_idUtente([In] [Out] ref int p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027097)]
        bool get_bloccato();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027097)]
        void set_bloccato([In] [Out] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027096)]
        double get_aliquotaIva();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027096)]
        void set_aliquotaIva([In] [Out] ref double p0);

        /// <summary>
        /// The turn type comes from Utilities2bit and is paired with the short index stored by
        /// IndiceUltimoTurnoStampato further down.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027095)]
        Utilities2bit.kTipoTurno get_UltimoTurnoStampato();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027095)]
        void set_UltimoTurnoStampato(
          [In] [Out] ref Utilities2bit.kTipoTurno p0);
        /// <summary>
        /// Looks up by kTipoTurno, whereas the _ByTurnIndex variant takes a short index. Only the
        /// kTipoTurno form has a matching setter, setTurnoIsStampato.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809402)]
        Utilities2bit.kGestioneMarcia getTurnoIsStampato(
          [In] [Out] ref Utilities2bit.kTipoTurno value);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027094)]
        short get_IndiceUltimoTurnoStampato();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027094)]
        void set_IndiceUltimoTurnoStampato([In] [Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809403)]
        Utilities2bit.kGestioneMarcia getTurnoIsStampato_ByTurnIndex(
          [In] [Out] ref short value);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809404)]
        void setTurnoIsStampato(
          [In] [Out] ref Utilities2bit.kTipoTurno idTurno,
          [In] [Out] ref Utilities2bit.kGestioneMarcia Valore);

        /// <summary>
        /// The id pair sits next to eliminaTavolo and creaTavolo. creaTavolo returns an int and
        /// eliminaTavolo returns a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027091)]
        int get_id();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027091)]
        void set_id([In] [Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809405)]
        bool eliminaTavolo();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809406)]
        int creaTavolo();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027090)]
        void set_idSala([In] [Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027090)]
        int get_idSala();

        /// <summary>
        /// The description is marshaled as BSTR in both directions. The getter needs its own return
        /// attribute because a parameter attribute does not cover return values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027089)]
        void set_descrizione([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027089)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_descrizione();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027087)]
        void set_numeroCoperti([In] [Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027087)]
        int get_numeroCoperti();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027084)]
        void set_portatoConto([In] [Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027084)]
        bool get_portatoConto();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027083)]
        void set_PortatoPreconto([In] [Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027083)]
        bool get_PortatoPreconto();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027082)]
        void set_hasContoInAttesa([In] [Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027082)]
        bool get_hasContoInAttesa();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027081)]
        void set_HasSoloCoperti([In] [Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027081)]
        bool get_HasSoloCoperti();
        /// <summary>
        /// Takes five in/out arguments: a PrinterDriverV10.TipoDoc, an amount as double, a document
        /// number and a date, both as BSTR strings rather than DateTime, and a user id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809410)]
        bool accodaContoDaIncassare(
          [In] [Out] ref PrinterDriverV10.TipoDoc TipoDocumento,
          [In] [Out] ref double importoConto,
          [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string numeroDoc,
          [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string dataDoc,
          [In] [Out] ref int idUtenteCreazioneConto);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809411)]
        bool hasContiDaIncassare();
        /// <summary>
        /// The result is marshaled as an interface pointer and surfaces as an ADODB.Recordset
        /// wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809412)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ADODB.Recordset getContiDaIncassare();
        /// <summary>
        /// tutti is optional with a default of false. C# lets callers omit ref arguments on COM
        /// interface methods, and in that case false is passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809413)]
        void confermaIncassoConto(
          [In] [Out] ref int idRiga,
          [In] [Out] [Optional] [DefaultParameterValue(false)] ref bool tutti);

        /// <summary>
        /// inserimentoCoperti follows the usual getter-then-setter order with one shared DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027077)]
        bool get_inserimentoCoperti();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027077)]
        void set_inserimentoCoperti([In] [Out] ref bool p0);
        /// <summary>
        /// The waiter id is an int pair with DispId 1745027076.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027076)]
        int get_idCameriereAssociato();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027076)]
        void set_idCameriereAssociato([In] [Out] ref int p0);
        /// <summary>
        /// This getter (1745027075) is separated from its setter at 265 by the ImportoPagamenti
        /// pair (1745027074). That interleaving is part of the slot layout and must be kept.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027075)]
        double get_ImportoSpesaMinima();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027074)]
        double get_ImportoPagamenti();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027074)]
        void set_ImportoPagamenti([In] [Out] ref double p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027075)]
        void set_ImportoSpesaMinima([In] [Out] ref double p0);
        /// <summary>
        /// This final pair closes the slot list. Any new member must go after it, never between
        /// existing ones, so the earlier slots keep their positions.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027073)]
        double get_ImportoComandaAssociata();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027073)]
        void set_ImportoComandaAssociata([In] [Out] ref double p0);
    }
}
