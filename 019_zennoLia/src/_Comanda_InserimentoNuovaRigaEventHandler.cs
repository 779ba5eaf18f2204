/*
 * Handler shape passing qtaToAdd, a Pietanza interface and a cancel flag, each by reference.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __Comanda_InserimentoNuovaRigaEventHandler([In, Out] ref double qtaToAdd, [Out, In, MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaInserita, [Out, In] ref bool cancel);
}
