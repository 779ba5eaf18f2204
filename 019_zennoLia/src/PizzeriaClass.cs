/*
 * Declares a COM-imported class whose members are all extern InternalCall stubs, so no managed
 * logic runs here: creating it with new (allowed by FCanCreate) makes the runtime instantiate the
 * COM object named by the Guid, and each call is forwarded to that object by its DispId. With
 * ClassInterfaceType.None, callers reach the members through the implemented interfaces rather
 * than a generated class interface. Arguments marked In and Out by ref are marshalled both ways,
 * so the COM side can overwrite what the caller passed in.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
	[ComImport]
	[Guid("873724C4-6B6C-45C2-BDC1-AF2F8D8AC7DC")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	public partial class PizzeriaClass : _Pizzeria, Pizzeria
	{
		/// <summary>
		/// Takes no arguments and returns only a bool, so anything it loads stays inside the COM
		/// object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809344)]
		public virtual extern bool loadEx();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809345)]
		public virtual extern bool load();

		/// <summary>
		/// Listino is passed by ref as an interface pointer, so after the call the caller's
		/// variable may refer to a different object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		public virtual extern void stampaComandeInSospeso([In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze Listino);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		public virtual extern void refresh();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809348)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string Versione();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809349)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string Versione4();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809350)]
		public virtual extern int getNumeroMassimoTavoli();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809352)]
		public virtual extern void output_comandeInSospeso([In, Out, MarshalAs(UnmanagedType.BStr)] ref string nomeStampante, [In, Out] ref PrinterDriverV10.tipoPrt tipoStampante);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809354)]
		public virtual extern void RipristinaNomiTavoli();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809355)]
		public virtual extern void NotificaAggiornamentoStatoTavoli();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809357)]
		public virtual extern bool EsportaComandeInSospesoSuCSV([In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze Listino, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string returnStrErrors, [In, MarshalAs(UnmanagedType.BStr)] string pathExport);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809358)]
		public virtual extern bool CheckIfExists_Preorders([In, Out, MarshalAs(UnmanagedType.BStr)] ref string return_stringOf_ElencoComande, [In, Out] ref int return_NrOf_Comande, [In, Out, Optional, DefaultParameterValue(-1)] ref int filterBy_idSala);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809359)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetDatoFromDb([In, Out, MarshalAs(UnmanagedType.BStr)] ref string locNomeCampoGetValue, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locNomeTabella, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locCondizioneWhere);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809361)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object SegnalazioneModificaCameriere([In, Out] ref k_ModificheCliente Modifica, [In, Out] ref short idUtente, [In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda ComandaRif, [In, Out, MarshalAs(UnmanagedType.Interface)] ref RigaComanda RigaRif);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809362)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object SegnalazioneModificaCameriereExtended([In, Out] ref k_ModificheCliente Modifica, [In, Out] ref short idUtente, [In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda ComandaRif, [In, Out, MarshalAs(UnmanagedType.Interface)] ref RigaComanda RigaRif, [In, Out] ref double Prezzo_Premodifica);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809363)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern VBA.Collection getListOf_ComandeAperte([In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze Listino);
	}
}
