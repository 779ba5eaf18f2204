/*
 * Declares a managed class bound to a COM class by its Guid, with no managed bodies: each extern
 * member is forwarded by the runtime to the COM object, which holds all state. Creating an
 * instance with new activates that COM class, and calls go through the _Tavolo and Tavolo
 * interfaces it implements rather than a generated class interface. Values are written with a set_
 * method and read back with the get_ method that shares its DispId on the same instance. Every
 * parameter is an in/out reference, so the COM side can write back into the caller's variables,
 * and every string crosses as a BSTR.
 */
using PrinterDriverV10;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Utilities2bit;
namespace zennoLia
{
    [ComImport, ComConversionLoss, Guid("765c8156-78ae-4b6b-8a27-daa7c888dc4b"), TypeLibType(2), ClassInterface(ClassInterfaceType.None)]
    public partial class TavoloClass : _Tavolo, Tavolo
    {
        /// <summary>
        /// Takes no arguments and returns nothing, so a caller learns of any change only by reading
        /// state back afterwards; a failure HRESULT from the COM method surfaces as a managed
        /// exception rather than as a result code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809390)]
        public virtual extern void separaTavolo();
        /// <summary>
        /// SpecialName marks the get_ and set_ methods as accessor-style members; each getter here
        /// has the same DispId as its setter, which is how the two are paired as one dispatch
        /// member.
        /// </summary>
        [DispId(1745027117), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern bool get_StatoPreOrdine();
        [SpecialName, DispId(1745027117), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_StatoPreOrdine([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, DispId(1745027115)]
        public virtual extern bool get_HasPrenotazione();
        [DispId(1745027115), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_HasPrenotazione([In, Out] ref bool p0);
        [DispId(1745027114), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern bool get_IsTavoloBanco();
        [DispId(1745027114), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_IsTavoloBanco([In, Out] ref bool p0);
        [DispId(1745027112), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool get_ConsegnatoCaffeAlTavolo();
        [DispId(1745027112), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_ConsegnatoCaffeAlTavolo([In, Out] ref bool p0);
        [DispId(1610809391), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void unisciATavolo([In, Out] ref int idTavoloDaUnire);
        [DispId(1745027110), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int get_idListinoAttivo();
        [SpecialName, DispId(1745027110), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_idListinoAttivo([In, Out] ref int p0);
        [DispId(1745027109), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_statoTavolo([In, Out] ref statiTavolo p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027109), SpecialName]
        public virtual extern statiTavolo get_statoTavolo();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027107)]
        public virtual extern bool get_SottoTavoli_Attivi();
        [DispId(1745027107), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_SottoTavoli_Attivi([In, Out] ref bool p0);
        /// <summary>
        /// Each of these arguments is an in/out reference, so the caller must declare and assign a
        /// variable of the exact type for every one, in this order, before the call, and afterwards
        /// each holds the value the COM side wrote back. The two strings travel as BSTRs and
        /// LDTempoApertura crosses as a COM date. The bool result comes straight from the COM
        /// method, and an error HRESULT raises an exception instead of producing false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809393)]
        public virtual extern bool loadEx([In, Out] ref int id, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LDdescrizione, [In, Out] ref int LDIdSala, [In, Out] ref statiTavolo LDStato, [In, Out] ref int LDMaxCoperti, [In, Out] ref bool LDOnWorking, [In, Out] ref int LDIdUtente, [In, Out] ref int LDX, [In, Out] ref int LDY, [In, Out] ref bool LDUnitoAdAltro, [In, Out] ref int LDPostiOccupati, [In, Out] ref bool LDHasContoInAttesa, [In, Out] ref int LDIdListino, [In, Out] ref bool LDPortatoConto, [In, Out] ref int LDAltezza, [In, Out] ref int LDLarghezza, [In, Out] ref formaTavolo LDFormaTavolo, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LDStrTavoliUniti, [In, Out] ref DateTime LDTempoApertura, [In, Out] ref bool LDInserimentoCoperti, [In, Out] ref int LDidCameriere, [In, Out] ref bool LDHasSottoTavoli, [In, Out] ref bool LDSottoTavoliAttivi, [In, Out] ref int LDidTavoloMaster, [In, Out] ref double LDImportoSpesaMinima, [In, Out] ref double LDImportoComandaAssociata, [In, Out] ref double LDImportoPagamenti, [In, Out] ref bool LDHasSoloCoperti);
        /// <summary>
        /// Takes only the id by reference, whereas loadEx exchanges the id plus every other field
        /// through its reference arguments; both return the COM method's bool.
        /// </summary>
        [DispId(1610809395), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool load([In, Out] ref int id);
        /// <summary>
        /// The single int goes in and out by reference, so the caller's variable can receive a
        /// count written by the COM side; pass a variable, not a constant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809400)]
        public virtual extern void refreshNumeroPostiOccupati([In, Out] ref int ref_postiOccupati);
        /// <summary>
        /// Position is held as two ints, left and top, each set and read through its own accessor
        /// pair.
        /// </summary>
        [DispId(1745027103), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_left([In, Out] ref int p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027103)]
        public virtual extern int get_left();
        [DispId(1745027102), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_top([In, Out] ref int p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027102)]
        public virtual extern int get_top();
        /// <summary>
        /// A getter and its setter need not be declared next to each other: get_altezza shares its
        /// DispId with set_altezza further down, and the same holds for larghezza and forma.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027101)]
        public virtual extern int get_altezza();
        [DispId(1745027100), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int get_larghezza();
        [SpecialName, DispId(1745027099), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern formaTavolo get_forma();
        [DispId(1745027101), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_altezza([In, Out] ref int p0);
        [DispId(1745027100), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_larghezza([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027099), SpecialName]
        public virtual extern void set_forma([In, Out] ref formaTavolo p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027098), SpecialName]
        public virtual extern int get_idUtente();
        [SpecialName, DispId(1745027098), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_idUtente([In, Out] ref int p0);
        [DispId(1745027097), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern bool get_bloccato();
        [SpecialName, DispId(1745027097), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_bloccato([In, Out] ref bool p0);
        /// <summary>
        /// The rate is a double read and written by value through this pair; the setter still takes
        /// its argument by ref like the others.
        /// </summary>
        [DispId(1745027096), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern double get_aliquotaIva();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027096)]
        public virtual extern void set_aliquotaIva([In, Out] ref double p0);
        /// <summary>
        /// kTipoTurno and kGestioneMarcia are enums from the referenced namespaces; the turn
        /// members below exchange those enum types and a short index.
        /// </summary>
        [DispId(1745027095), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern kTipoTurno get_UltimoTurnoStampato();
        [DispId(1745027095), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_UltimoTurnoStampato([In, Out] ref kTipoTurno p0);
        /// <summary>
        /// Takes a kTipoTurno and returns a kGestioneMarcia; setTurnoIsStampato accepts the same
        /// pair of types, and getTurnoIsStampato_ByTurnIndex takes a short instead of the enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809402)]
        public virtual extern kGestioneMarcia getTurnoIsStampato([In, Out] ref kTipoTurno value);
        /// <summary>
        /// The index is a 16-bit short, so only values from -32768 to 32767 can be passed or
        /// returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027094), SpecialName]
        public virtual extern short get_IndiceUltimoTurnoStampato();
        [DispId(1745027094), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_IndiceUltimoTurnoStampato([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809403)]
        public virtual extern kGestioneMarcia getTurnoIsStampato_ByTurnIndex([In, Out] ref short value);
        /// <summary>
        /// Both arguments are in/out references, so the caller needs a kTipoTurno variable and a
        /// kGestioneMarcia variable, either of which the COM side may change.
        /// </summary>
        [DispId(1610809404), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void setTurnoIsStampato([In, Out] ref kTipoTurno idTurno, [In, Out] ref kGestioneMarcia Valore);
        /// <summary>
        /// The id accessors share one DispId; the value exchanged through set_id is what get_id
        /// returns on the same instance.
        /// </summary>
        [DispId(1745027091), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int get_id();
        [DispId(1745027091), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_id([In, Out] ref int p0);
        /// <summary>
        /// Returns the COM method's bool, while creaTavolo below returns an int; neither takes
        /// arguments, so they act on the state already set on this instance.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809405)]
        public virtual extern bool eliminaTavolo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809406)]
        public virtual extern int creaTavolo();
        [DispId(1745027090), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_idSala([In, Out] ref int p0);
        [DispId(1745027090), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int get_idSala();
        /// <summary>
        /// The string is marshaled as a BSTR in both directions; a null reference passes as a null
        /// BSTR, and because it is ref the caller's string may be replaced by one the COM side
        /// returns.
        /// </summary>
        [SpecialName, DispId(1745027089), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [SpecialName, DispId(1745027089), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_descrizione();
        [DispId(1745027087), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_numeroCoperti([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027087), SpecialName]
        public virtual extern int get_numeroCoperti();
        [SpecialName, DispId(1745027084), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_portatoConto([In, Out] ref bool p0);
        [DispId(1745027084), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool get_portatoConto();
        [DispId(1745027083), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_PortatoPreconto([In, Out] ref bool p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027083)]
        public virtual extern bool get_PortatoPreconto();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027082)]
        public virtual extern void set_hasContoInAttesa([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, DispId(1745027082)]
        public virtual extern bool get_hasContoInAttesa();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027081), SpecialName]
        public virtual extern void set_HasSoloCoperti([In, Out] ref bool p0);
        [DispId(1745027081), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool get_HasSoloCoperti();
        /// <summary>
        /// The document type is named with its full namespace, PrinterDriverV10.TipoDoc; the amount
        /// is a double, and both numeroDoc and dataDoc are strings sent as BSTRs, so the date text
        /// is whatever format the caller supplies. All five arguments are in/out, so each needs a
        /// variable the COM side may overwrite.
        /// </summary>
        [DispId(1610809410), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool accodaContoDaIncassare([In, Out] ref PrinterDriverV10.TipoDoc TipoDocumento, [In, Out] ref double importoConto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string numeroDoc, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string dataDoc, [In, Out] ref int idUtenteCreazioneConto);
        [DispId(1610809411), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool hasContiDaIncassare();
        /// <summary>
        /// The result is a COM interface pointer exposed as an ADODB.Recordset, so rows are read
        /// through the ADO object model (Fields, MoveNext, EOF) rather than through a managed
        /// collection.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1610809412), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern ADODB.Recordset getContiDaIncassare();
        /// <summary>
        /// tutti carries Optional with a metadata default of false, but it is still a ref
        /// parameter, so a caller that supplies it must pass a bool variable, which the COM side
        /// may overwrite along with idRiga.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809413)]
        public virtual extern void confermaIncassoConto([In, Out] ref int idRiga, [In, Out, Optional, DefaultParameterValue(false)] ref bool tutti);
        [DispId(1745027077), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern bool get_inserimentoCoperti();
        [SpecialName, DispId(1745027077), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_inserimentoCoperti([In, Out] ref bool p0);
        /// <summary>
        /// The waiter id is an int exchanged through a getter and setter that share one DispId,
        /// like the other id fields.
        /// </summary>
        [SpecialName, DispId(1745027076), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int get_idCameriereAssociato();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027076), SpecialName]
        public virtual extern void set_idCameriereAssociato([In, Out] ref int p0);
        /// <summary>
        /// The three amount accessor pairs, ImportoSpesaMinima, ImportoPagamenti and
        /// ImportoComandaAssociata, all use double; their getters and setters are interleaved, so
        /// pair them by name and DispId, not by position.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027075), SpecialName]
        public virtual extern double get_ImportoSpesaMinima();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, DispId(1745027074)]
        public virtual extern double get_ImportoPagamenti();
        [SpecialName, DispId(1745027074), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_ImportoPagamenti([In, Out] ref double p0);
        /// <summary>
        /// Setter for the value get_ImportoSpesaMinima returns, declared after the ImportoPagamenti
        /// pair but sharing its DispId with that getter.
        /// </summary>
        [DispId(1745027075), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_ImportoSpesaMinima([In, Out] ref double p0);
        /// <summary>
        /// Read and written as a double like the other amounts; the setter takes its value by ref,
        /// so the caller's variable can be changed by the call.
        /// </summary>
        [SpecialName, DispId(1745027073), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern double get_ImportoComandaAssociata();
        [DispId(1745027073), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_ImportoComandaAssociata([In, Out] ref double p0);
    }
}
