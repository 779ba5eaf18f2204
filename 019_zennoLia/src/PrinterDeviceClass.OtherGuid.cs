/*
 * Declares a COM-imported class forwarded to the COM object with this Guid: name and Index are COM
 * properties, each made of a get_/set_ pair sharing one DispId, and two more calls act on the
 * object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
	/// <summary>
	/// ComConversionLoss marks type information that could not be carried exactly into this managed
	/// declaration.
	/// </summary>
	[ComImport]
	[ComConversionLoss]
	[Guid("CD3AF51C-B5E9-43F9-B1C1-8357B8BA1100")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	public class PrinterDeviceClass : _PrinterDevice, PrinterDevice
	{
		/// <summary>
		/// The setter takes the string by ref as a BStr, so the callee may change the caller's
		/// variable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027080)]
		public virtual extern void set_name([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027080)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_name();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027079)]
		public virtual extern void set_Index([In, Out] ref int p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027079)]
		public virtual extern int get_Index();

		/// <summary>
		/// Returns an int, while eliminaStampante below returns a bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809354)]
		public virtual extern int creaStampante();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809355)]
		public virtual extern bool eliminaStampante();
	}
}
