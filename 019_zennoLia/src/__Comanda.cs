/*
 * __Comanda is a dispatch-only COM interface (InterfaceType 2) whose five members mirror, one for
 * one, the __Comanda_…EventHandler delegates in name and parameters.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Calls bind by DispId rather than by position, so the members' order here (4, 3, 1, 2, 5) can
    /// change freely while each DispId must stay.
    /// </summary>
    [ComImport, TypeLibType((short) 0x1090), InterfaceType((short) 2), Guid("1CB2A181-E878-4132-BB6D-358BC4474BC9")]
    public interface __Comanda
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(4)]
        void SetIdUtenteRichiestaStampa([In, Out] ref int idUtenteRichiestaStampa);
        [DispId(3), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void NuovoNumeroComandaLocale([In, Out] ref int numeroComanda);
        /// <summary>
        /// PreserveSig leaves HRESULTs unconverted, and the ref parameters let a receiver write
        /// values such as cancel back to the caller.
        /// </summary>
        [PreserveSig, DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AggiuntaQtaRigaPrecedente([In, Out, MarshalAs(UnmanagedType.Interface)] ref RigaComanda riga, [In, Out] ref double qtaToAdd, [In, Out] ref bool cancel);
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void InserimentoNuovaRiga([In, Out] ref double qtaToAdd, [In, Out, MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaInserita, [In, Out] ref bool cancel);
        [PreserveSig, DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ForzaRefreshComanda();
    }
}
