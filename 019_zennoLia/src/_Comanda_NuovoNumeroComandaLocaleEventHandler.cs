/*
 * Handler shape passing numeroComanda by ref, so handlers can write it back.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __Comanda_NuovoNumeroComandaLocaleEventHandler([In, Out] ref int numeroComanda);
}
