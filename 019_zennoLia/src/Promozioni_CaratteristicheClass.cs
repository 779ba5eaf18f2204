/*
 * Binds a managed class to a COM class by its CLSID so that each property accessor and method is
 * forwarded to the server object by DispId. The paired get_/set_ accessors hold one record's
 * fields, including four DateTime bounds, and the methods init, Save, isUsedOnDB and Delete are
 * carried out by the server, each reporting a bool. Weekday flags are not properties: they are
 * read and written one at a time through GetValidaNelGiorno and SetValidaNelGiorno with a weekday
 * number.
 */
namespace zennoLia
{
	using ADODB;
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The class Promozioni_CaratteristicheClass wraps the class for OLE server zennoLia.Promozioni_Caratteristiche
	/// </summary>
	[ComImport]
	[TypeLibType(2)]
	[Guid("C935EB35-2DC0-410C-8616-313BC2189A33")]
	[ClassInterface(ClassInterfaceType.None)]
	public partial class Promozioni_CaratteristicheClass : _Promozioni_Caratteristiche, Promozioni_Caratteristiche
	{
		/// <summary>
		/// set_id and get_id share DispId 0x68030009 and form one property; because the setter
		/// takes a ref parameter, a variable rather than a literal must be passed.
		/// </summary>
		[DispId(0x68030009), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_id([In, Out] ref int p0);
		[DispId(0x68030009), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern int get_id();
		[DispId(0x68030008), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_idTestata([In, Out] ref int p0);
		[SpecialName, DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern int get_idTestata();
		[DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern void set_idMagazzino([In, Out] ref int p0);
		[DispId(0x68030007), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern int get_idMagazzino();
		/// <summary>
		/// ValidaDal, ValidaAl, ValidaDalle and ValidaAlle are all DateTime values marshalled as
		/// OLE DATE, and the wrapper applies no ordering check between them, so any rule linking
		/// them is left to the server.
		/// </summary>
		[SpecialName, DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_ValidaDal([In, Out] ref DateTime p0);
		[DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern DateTime get_ValidaDal();
		[SpecialName, DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_ValidaAl([In, Out] ref DateTime p0);
		[SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005)]
		public virtual extern DateTime get_ValidaAl();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004), SpecialName]
		public virtual extern void set_ValidaDalle([In, Out] ref DateTime p0);
		[SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004)]
		public virtual extern DateTime get_ValidaDalle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003), SpecialName]
		public virtual extern void set_ValidaAlle([In, Out] ref DateTime p0);
		[SpecialName, DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern DateTime get_ValidaAlle();
		/// <summary>
		/// The result is marshalled from a COM VARIANT into object, so its .NET type depends on
		/// what the server puts in it; both arguments go by reference and may be rewritten.
		/// </summary>
		[DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object SetValidaNelGiorno([In, Out] ref short weekDayNumber, [In, Out] ref bool isAttiva);
		/// <summary>
		/// The weekday number is a 16-bit short passed by reference with no managed range check, so
		/// an out-of-range number reaches the server unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000b)]
		public virtual extern bool GetValidaNelGiorno([In, Out] ref short weekDayNumber);
		[SpecialName, DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_DataCreaz([In, Out] ref DateTime p0);
		[DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern DateTime get_DataCreaz();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030001)]
		public virtual extern void set_DataAgg([In, Out] ref DateTime p0);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030001)]
		public virtual extern DateTime get_DataAgg();
		[DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)][SpecialName]
		public virtual extern string get_UtenteUltimoAccesso();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030000)]
		public virtual extern void set_UtenteUltimoAccesso([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
		/// <summary>
		/// init takes locId by reference, so the server may rewrite the caller's variable; its bool
		/// result, like those of Save, isUsedOnDB and Delete, is converted from a COM boolean.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000c)]
		public virtual extern bool init([In, Out] ref int locId);
		/// <summary>
		/// Takes no arguments, so it works only from the server object's own state.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000d)]
		public virtual extern bool Save();
		/// <summary>
		/// isUsedOnDB and Delete each take an id by reference instead of reading get_id, so the id
		/// they act on can differ from the one held in the id property.
		/// </summary>
		[DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern bool isUsedOnDB([In, Out] ref int locId);
		[DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern bool Delete([In, Out] ref int locId);
	}
}
