/*
 * Forwards calls to a COM server object created by CLSID: name and Index are paired property
 * accessors that share a DispId each, and creaStampante and eliminaStampante are methods that take
 * no arguments. ComConversionLoss notes that part of the type library could not be expressed in
 * this declaration.
 */
namespace zennoLia
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The class PrinterDeviceClass wraps the class for OLE server zennoLia.PrinterDevice
	/// </summary>
	[ComImport, ClassInterface(ClassInterfaceType.None), Guid("E2A06796-CFC4-4C94-935F-49D4B0887785"), TypeLibType(2), ComConversionLoss]
	public partial class PrinterDeviceClass : _PrinterDevice, PrinterDevice
	{
		/// <summary>
		/// The name setter passes the string as a BSTR by reference, so the server may replace the
		/// caller's string.
		/// </summary>
		[DispId(0x68030008), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void set_name([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
		[DispId(0x68030008), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_name();
		[SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030007)]
		public virtual extern void set_Index([In, Out] ref int p0);
		[DispId(0x68030007), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern int get_Index();
		/// <summary>
		/// Takes no input and returns an int; anything it uses comes from the server object's own
		/// state.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000a)]
		public virtual extern int creaStampante();
		[DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern bool eliminaStampante();
	}
}
