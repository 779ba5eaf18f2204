/*
 * Handler shape for an event passing a RigaComanda, qtaToAdd and a cancel flag by reference.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __Comanda_AggiuntaQtaRigaPrecedenteEventHandler([Out, MarshalAs(UnmanagedType.Interface), In] ref RigaComanda riga, [In, Out] ref double qtaToAdd, [Out, In] ref bool cancel);
}
