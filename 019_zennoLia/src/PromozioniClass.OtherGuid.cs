/*
 * Declares a COM-imported class whose one extern method, CaricaPromozioni, is forwarded to the COM
 * object with this Guid and returns a bool.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
	[ComImport]
	[Guid("546EBC39-C72B-4B5B-893B-2F02EF09EADB")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	public class PromozioniClass : _Promozioni, Promozioni
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809344)]
		public virtual extern bool CaricaPromozioni();
	}
}
