/*
 * Declares the COM interface that managed code uses to drive a display: writing text to a row,
 * opening, closing and resetting it, setting up entertainment rows, choosing a fiscal driver type,
 * and filling a dictionary. The runtime supplies every method body by forwarding each call to the
 * COM object behind the interface.
 */
namespace PrinterDriverV10
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	
	/// <summary>
	/// Because of ComImport, instances come from casting an existing COM object rather than from
	/// new.
	/// </summary>
	[ComImport()]
    [Guid("CC7ADF9B-A4EF-4653-8751-F6DA01AE60E4")]
	[ComConversionLoss()]
    [TypeLibType(((short)(4304)))]
	public interface _DisplayDriver
	{
		/// <summary>
		/// Each parameter is ref with In and Out, so callers must pass variables, and changes made
		/// by the callee are copied back into them. The VARIANT result arrives as object.
		/// </summary>
		[DispId(0x60030006)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object ShowRowDisplay([In, Out] ref short riga, [MarshalAs(UnmanagedType.BStr)] [In, Out] ref string testo);
		
		[DispId(0x60030007)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object UseFiscalDriver([In, Out] ref bool Value, [In, Out] ref tipoECR FiscalDriverType);
		
		[DispId(0x60030008)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object DisplayOpen();
		
		[DispId(0x60030009)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object DisplayClose();
		
		[DispId(0x6003000A)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object ResetDisplay();
		
		[DispId(0x6003000B)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object ForceEntertainmentMessage();
		
		[DispId(0x6003000C)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object SetRowEntertainmentDisplay([In, Out] ref short riga, [MarshalAs(UnmanagedType.BStr)] [In, Out] ref string testo, [In, Out] ref kk_EntertainmentDisplayType Tipo, [In, Out] ref int speedMilliseconds);
		
		/// <summary>
		/// The dictionary crosses as an interface pointer by reference, so after the call the
		/// variable may refer to a different dictionary.
		/// </summary>
		[DispId(0x60030015)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void getDictOf_StandardDisplayType([MarshalAs(UnmanagedType.Interface)] [In, Out] ref Scripting.Dictionary dictOf_StandardDisplayType);
	}
}
