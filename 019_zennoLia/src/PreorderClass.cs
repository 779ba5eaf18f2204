/*
 * Forwards two methods to a COM server object, each taking an idSala and idTavolo pair by
 * reference and returning a bool. CreaComandaFromPreordineBy also hands back a number through
 * returnIdComanda.
 */
namespace zennoLia
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The class PreorderClass wraps the class for OLE server zennoLia.Preorder
	/// </summary>
	[ComImport, Guid("CB4B9FA6-7FBA-48AF-8686-362AF3D575A4"), ClassInterface(ClassInterfaceType.None), TypeLibType(2)]
	public class PreorderClass : _Preorder, Preorder
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030000)]
		public virtual extern bool EliminaPreordine([In, Out] ref int idSala, [In, Out] ref int idTavolo);
		/// <summary>
		/// returnIdComanda is used as an output: pass a variable, check the bool result first, then
		/// read the variable after the call.
		/// </summary>
		[DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern bool CreaComandaFromPreordineBy([In, Out] ref int idSalaPreordine, [In, Out] ref int idTavoloPreordine, [In, Out] ref int returnIdComanda);
	}
}
