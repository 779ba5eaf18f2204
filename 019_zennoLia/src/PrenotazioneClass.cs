/*
 * Binds a managed class to a COM class by its CLSID and forwards each call to the server object
 * through its dispatch IDs, adding no managed logic. The 0x6803 members are paired accessors, one
 * shared DispId per property, holding the values of one record, while nuovaPrenotazione,
 * eliminaPrenotazione and checkEsistenzaAltrePrenotazioni are methods carried out by the server.
 * ComConversionLoss marks that some type information from the type library could not be expressed
 * in this declaration.
 */
namespace zennoLia
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The class PrenotazioneClass wraps the class for OLE server zennoLia.Prenotazione
	/// </summary>
	[ComImport, ComConversionLoss, TypeLibType(2), Guid("FE908797-76F7-48D1-9A02-AB732EB29ABC"), ClassInterface(ClassInterfaceType.None)]
	public partial class PrenotazioneClass : _Prenotazione, Prenotazione
	{
		/// <summary>
		/// The id setter takes its argument by reference, as every setter here does, so a literal
		/// cannot be passed; copy the value into a local first.
		/// </summary>
		[DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern void set_id([In, Out] ref int p0);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x6803000c)]
		public virtual extern int get_id();
		/// <summary>
		/// DateTime values cross the boundary as OLE DATE values, whose range and precision differ
		/// from those of .NET DateTime, so a value read back may not match the one written to the
		/// last tick.
		/// </summary>
		[DispId(0x68030009), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_dataPrenotazione([In, Out] ref DateTime p0);
		[DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern DateTime get_dataPrenotazione();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030007)]
		public virtual extern void set_tempoNotifica([In, Out] ref double p0);
		[DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern double get_tempoNotifica();
		/// <summary>
		/// Tavolo is passed by reference, so the server may change the caller's variable during the
		/// call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000e)]
		public virtual extern void nuovaPrenotazione([In, Out] ref int Tavolo);
		/// <summary>
		/// Takes no arguments, so it acts only on state held inside this server object.
		/// </summary>
		[DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void eliminaPrenotazione();
		[SpecialName, DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_cliente();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030006), SpecialName]
		public virtual extern void set_cliente([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
		[DispId(0x68030005), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern int get_coperti();
		[DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern void set_coperti([In, Out] ref int p0);
		[SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004)][return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_notePrenotazione();
		[DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern void set_notePrenotazione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
		[DispId(0x68030003), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern int get_Tavolo();
		[SpecialName, DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_Tavolo([In, Out] ref int p0);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030002)]
		public virtual extern void set_Sala([In, Out] ref int p0);
		[SpecialName, DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern int get_Sala();
		/// <summary>
		/// All four arguments go by reference, so the server may rewrite any of them; the result is
		/// converted from a COM boolean into a .NET bool.
		/// </summary>
		[DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern bool checkEsistenzaAltrePrenotazioni([In, Out] ref int idPrenotazione, [In, Out] ref int idSala, [In, Out] ref int idTavolo, [In, Out] ref DateTime data);
	}
}
