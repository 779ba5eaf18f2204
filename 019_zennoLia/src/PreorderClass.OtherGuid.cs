/*
 * Declares a COM-imported class with two extern stubs forwarded to the COM object with this Guid,
 * each taking by-ref ints and returning a bool.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
	[ComImport]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("254122B7-5412-4047-9948-D85CF2BC31AB")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class PreorderClass : _Preorder, Preorder
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809344)]
		public virtual extern bool EliminaPreordine([In, Out] ref int idSala, [In, Out] ref int idTavolo);

		/// <summary>
		/// returnIdComanda is In and Out, so the COM side may write a value into it alongside the
		/// bool result.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809345)]
		public virtual extern bool CreaComandaFromPreordineBy([In, Out] ref int idSalaPreordine, [In, Out] ref int idTavoloPreordine, [In, Out] ref int returnIdComanda);
	}
}
