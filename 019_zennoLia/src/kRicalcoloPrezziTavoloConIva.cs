/*
 * Two options numbered by order: kFissoImporto is 0 and kFissoImponibile is 1.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("A2D966E5-3FE2-4B91-A289-A4F2F6EA7A02")]
    public enum kRicalcoloPrezziTavoloConIva
    {
        kFissoImporto,
        kFissoImponibile
    }
}
