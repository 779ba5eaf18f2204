/*
 * Exposes a single COM method, CaricaPromozioni, which takes no arguments and reports its outcome
 * as a bool; the class runs no managed code of its own.
 */
namespace zennoLia
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The class PromozioniClass wraps the class for OLE server zennoLia.Promozioni
	/// </summary>
	[ComImport, TypeLibType(2), ClassInterface(ClassInterfaceType.None), Guid("9A01A598-4D87-49CD-805A-E2BF03400D6D")]
	public class PromozioniClass : _Promozioni, Promozioni
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030000)]
		public virtual extern bool CaricaPromozioni();
	}
}
