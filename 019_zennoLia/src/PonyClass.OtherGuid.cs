/*
 * Declares a managed class bound to a COM class by its CLSID, so constructing it creates the
 * server object and every member call is forwarded by the runtime to that object; no logic runs in
 * managed code. Members in the 0x6803 dispatch range come in get_/set_ pairs that share one DispId
 * and act as the properties of a single record, while those in the 0x6003 range are methods. Each
 * setter takes its value by reference, so the caller must pass a variable rather than a literal,
 * and the server may write back into it. A failing HRESULT from the server surfaces in .NET as an
 * exception.
 */
namespace zennoLia
{
	using ADODB;
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The class PonyClass wraps the class for OLE server zennoLia.Pony
	/// </summary>
	[ComImport]
	[Guid("F00D8C42-7B4F-4F15-9A15-9A4FB3E6D9F8")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(2)]
	public class PonyClass : _Pony, Pony
	{
		/// <summary>
		/// Returns an int from the server with no managed check on it, so what a zero or negative
		/// result means is decided only by the server.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030007)]
		public virtual extern int creaPony();
		[DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern bool eliminaPony();
		/// <summary>
		/// load and loadEx both take the id by reference, so after the call the caller's variable
		/// holds whatever value the server leaves in it.
		/// </summary>
		[DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void load([In, Out] ref int id);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000a)]
		public virtual extern void loadEx([In, Out] ref int id);
		/// <summary>
		/// BStr marshalling converts between .NET strings and COM BSTRs in both directions; the
		/// getter and setter share DispId 0x68030005, which joins them into one property on the
		/// dispatch interface.
		/// </summary>
		[DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)][SpecialName]
		public virtual extern string get_note();
		[SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005)]
		public virtual extern void set_note([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030004)]
		public virtual extern double get_capacitaMax();
		[DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern void set_capacitaMax([In, Out] ref double p0);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030003)]
		public virtual extern int get_idPersonale();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003), SpecialName]
		public virtual extern void set_idPersonale([In, Out] ref int p0);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002), SpecialName]
		public virtual extern double get_durataConsegna();
		[DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern void set_durataConsegna([In, Out] ref double p0);
		[DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName][return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_descrizione();
		[DispId(0x68030001), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
		/// <summary>
		/// The statoPony value crosses the boundary as its underlying integer and is passed by
		/// reference like every other setter argument here.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030000)]
		public virtual extern void set_stato([In, Out] ref statoPony p0);
		[SpecialName, DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern statoPony get_stato();
		/// <summary>
		/// Both DateTime arguments are marshalled as OLE DATE values and passed by reference, so
		/// the server may overwrite the caller's ora and range; the result comes back as a plain
		/// double with no managed range check.
		/// </summary>
		[DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern double occupazionePercentuale([In, Out] ref DateTime ora, [In, Out] ref DateTime range);
		/// <summary>
		/// The Recordset comes back as a COM interface pointer wrapped in a runtime callable
		/// wrapper, and the underlying object stays alive until that wrapper is collected or
		/// released.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000e)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern Recordset getConsegneGiornalierePony([In, Out, MarshalAs(UnmanagedType.BStr)] ref string connPreconti);
		/// <summary>
		/// Takes no arguments, so whatever it counts is chosen inside the server object rather than
		/// by the caller.
		/// </summary>
		[DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern int numeroConsegneGiornaliere();
	}
}
