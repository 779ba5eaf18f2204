/*
 * Declares the COM interfaces that managed code uses to drive a point-of-sale component: reprint
 * fields, loading and refreshing a dining room, service and delivery charge lines, looking up an
 * order in document history, and syncing databases. Every member is an InternalCall stub, so each
 * call goes through the runtime's COM interop to the object that implements the interface. Because
 * these are ComImport interfaces, member order fixes each call's slot, and adding, removing or
 * reordering members breaks calls even when the names still match. Nearly every argument is passed
 * by ref, so callers must pass variables and may find them changed on return.
 */
namespace zennoLia
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using ADODB;

	/// <summary>
	/// Each value here is one COM property split into a getter and a setter, and both halves carry
	/// the same DispId, so the two ids must always stay equal.
	/// </summary>
	[ComImport, TypeLibType(4304), Guid("375dd83b-cfe8-45d7-bcde-2a5d1251dd03")]
	public interface _RistampaDoc
	{
		[DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall)]
		void set_isRistampa([In, Out] ref bool p0);

		[DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall)]
		bool get_isRistampa();

		[DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall)]
		void set_NumeroDocumento([In, Out] ref int p0);

		[DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall)]
		int get_NumeroDocumento();

		[DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall)]
		void set_NumeroTransazioneGestionale([In, Out] ref int p0);

		[DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall)]
		int get_NumeroTransazioneGestionale();

		[DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall)]
		void set_numeroComanda([In, Out] ref int p0);

		[DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall)]
		int get_numeroComanda();

		/// <summary>
		/// The default DateTime marshalling carries this value as a COM DATE, and the setter may
		/// write a changed value back into the caller's variable.
		/// </summary>
		[DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall)]
		void set_DataDocumento([In, Out] ref DateTime p0);

		[DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall)]
		DateTime get_DataDocumento();
	}

	/// <summary>
	/// Property DispIds here use the 0x6803 prefix and methods use 0x6003. The same numbers also
	/// appear on other interfaces, which is harmless because each id is resolved within its own
	/// interface.
	/// </summary>
	[ComImport, TypeLibType(4304), ComConversionLoss, Guid("f7da77dc-101b-4a43-98d6-a9d60b8f7aa3")]
	public interface _Sala
	{
		[DispId(0x6803000B), MethodImpl(MethodImplOptions.InternalCall)]
		void set_id([In, Out] ref int p0);

		[DispId(0x6803000B), MethodImpl(MethodImplOptions.InternalCall)]
		int get_id();

		/// <summary>
		/// The room's settings come back through the ref arguments. The return value is marshalled
		/// as a VARIANT, so the runtime type of the returned object depends on what the COM side
		/// puts into it.
		/// </summary>
		[DispId(0x6003000D), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object loadEx([In, Out] ref int id, [MarshalAs(UnmanagedType.BStr), In, Out] ref string LDdescrizione, [In, Out] ref int LDListino, [In, Out] ref bool LDInserimentoCoperti, [In, Out] ref double LDPercentualeServizio);

		[DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall)]
		bool load([In, Out] ref int id);

		[DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall)]
		bool loadLight([In, Out] ref int id);

		[DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_descrizione();

		[DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall)]
		void set_descrizione([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);

		[DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall)]
		double get_percentualeServizio();

		[DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall)]
		void set_percentualeServizio([In, Out] ref double p0);

		[DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall)]
		int get_idMagazzino();

		[DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall)]
		void set_idMagazzino([In, Out] ref int p0);

		[DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall)]
		bool eliminaSala();

		[DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall)]
		int creaSala();

		[DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall)]
		void refreshStatoSala([In, Out] ref bool refreshStatoTavolo);

		[DispId(0x60030013), MethodImpl(MethodImplOptions.InternalCall)]
		void refreshStatoSala_ForcePrenot([In, Out] ref bool refreshStatoTavolo);

		/// <summary>
		/// The table ids arrive here packed into one BSTR, and the COM side decides how that string
		/// is parsed.
		/// </summary>
		[DispId(0x60030015), MethodImpl(MethodImplOptions.InternalCall)]
		void refreshStatoSalaListaIdTavoliSpecificati([MarshalAs(UnmanagedType.BStr), In, Out] ref string idTavoliDaAggiornare);

		/// <summary>
		/// The same kind of id list arrives here as a ref Array marshalled as a SAFEARRAY, so on
		/// return the caller's variable may hold a different array.
		/// </summary>
		[DispId(0x60030016), MethodImpl(MethodImplOptions.InternalCall)]
		void refreshStatoSalaTavoliSpecificati([In, Out] ref Array idTavoliDaAggiornare);

		[DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall)]
		void set_pathImmagineSfondo([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);

		[DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_pathImmagineSfondo();

		/// <summary>
		/// All four sizes are In/Out by ref, so the callee can write back adjusted values alongside
		/// the bool result.
		/// </summary>
		[DispId(0x60030017), MethodImpl(MethodImplOptions.InternalCall)]
		bool allineaTavoli([In, Out] ref int dX, [In, Out] ref int dY, [In, Out] ref int maxX, [In, Out] ref int maxY);

		[DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall)]
		bool get_inserimentoCoperti();

		[DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall)]
		void set_inserimentoCoperti([In, Out] ref bool p0);
	}

	/// <summary>
	/// This interface has the same shape as _SpeseTrasporto: an amount computed from an order and a
	/// price list, the order row that carries it, and the dish that backs it.
	/// </summary>
	[ComImport, TypeLibType(4304), Guid("c852db02-0953-41b8-8a1f-4e7c2eeaa58d")]
	public interface _Servizio
	{
		/// <summary>
		/// Both objects are interface pointers passed by ref, so the callee may put a different
		/// object into either of the caller's variables.
		/// </summary>
		[DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)]
		double getImporto([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda, [In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze objListinoPietanze);

		[DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		RigaComanda getRigaComandaServizio([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda);

		[DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Pietanza getPietanzaServizio();
	}

	[ComImport, TypeLibType(4304), Guid("22939bf1-3793-4706-bf14-d87aa379b529")]
	public interface _SpeseTrasporto
	{
		[DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)]
		double getImportoTrasporto([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda, [In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze objListinoPietanze);

		[DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		RigaComanda getRigaComandaTrasporto([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda);

		[DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Pietanza getPietanzaTrasporto();
	}

	/// <summary>
	/// The document type and the table are both passed by ref, and the order comes back as an
	/// interface pointer.
	/// </summary>
	[ComImport, TypeLibType(4304), Guid("acb1f507-83c0-4bf5-a2a9-be55347a204a"), ComConversionLoss]
	public interface _StoricoDocumenti
	{
		[DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Comanda GetComandaDocumento([In, Out] ref kkTipoDocumento TipoDocumento, [In, Out, MarshalAs(UnmanagedType.Interface)] ref Tavolo TavoloRif);
	}

	[ComImport, TypeLibType(4304), Guid("3be939e8-4e1c-499c-b5a5-a225eb45c3a0")]
	public interface _SyncroLocalData
	{
		/// <summary>
		/// The ADODB Connection is passed by ref, so the interface pointer that the caller holds
		/// may be replaced when the call returns.
		/// </summary>
		[DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall)]
		bool ExistsLocalData([In, Out, MarshalAs(UnmanagedType.Interface)] ref Connection connLocal);

		/// <summary>
		/// The two connection strings are positional and have the same BSTR type, so nothing at
		/// compile time catches them being passed in the wrong order.
		/// </summary>
		[DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)]
		bool ExecuteSyncro([MarshalAs(UnmanagedType.BStr), In, Out] ref string connString_MainDb, [MarshalAs(UnmanagedType.BStr), In, Out] ref string connString_LocalDb);
	}
}
