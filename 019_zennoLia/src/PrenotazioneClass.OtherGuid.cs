/*
 * Declares a COM-imported class whose members are all extern stubs forwarded to the COM object
 * with this Guid. Paired get_ and set_ methods share one DispId, so each pair works as the two
 * accessors of a single COM property. Every setter takes its value by ref with In and Out, so the
 * COM side may change the caller's variable.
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
	[ClassInterface(ClassInterfaceType.None)]
	[ComConversionLoss]
	[Guid("07835204-6254-41E9-9C3A-3AA7BA40FC35")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class PrenotazioneClass : _Prenotazione, Prenotazione
	{
		/// <summary>
		/// Shares its DispId with get_id below, so they read and write the same property.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027084)]
		public virtual extern void set_id([In, Out] ref int p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027084)]
		public virtual extern int get_id();

		/// <summary>
		/// Sets the DateTime property through a by-ref argument, which the COM side may overwrite.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027081)]
		public virtual extern void set_dataPrenotazione([In, Out] ref DateTime p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027081)]
		public virtual extern DateTime get_dataPrenotazione();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027079)]
		public virtual extern void set_tempoNotifica([In, Out] ref double p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027079)]
		public virtual extern double get_tempoNotifica();

		/// <summary>
		/// Tavolo goes by ref, so its value may differ after the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809358)]
		public virtual extern void nuovaPrenotazione([In, Out] ref int Tavolo);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809359)]
		public virtual extern void eliminaPrenotazione();

		/// <summary>
		/// Returns the cliente property, with the BStr converted into a managed string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027078)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_cliente();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027078)]
		public virtual extern void set_cliente([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027077)]
		public virtual extern int get_coperti();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027077)]
		public virtual extern void set_coperti([In, Out] ref int p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027076)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_notePrenotazione();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027076)]
		public virtual extern void set_notePrenotazione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027075)]
		public virtual extern int get_Tavolo();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027075)]
		public virtual extern void set_Tavolo([In, Out] ref int p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027074)]
		public virtual extern void set_Sala([In, Out] ref int p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027074)]
		public virtual extern int get_Sala();

		/// <summary>
		/// All four arguments are In and Out by ref, so any of them may be changed along with the
		/// bool result.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809361)]
		public virtual extern bool checkEsistenzaAltrePrenotazioni([In, Out] ref int idPrenotazione, [In, Out] ref int idSala, [In, Out] ref int idTavolo, [In, Out] ref DateTime data);
	}
}
