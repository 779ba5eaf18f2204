/*
 * A two-way choice in which kCompattaComanda_Mai is 0 and kCompattaComanda_Sempre is 1.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("DE513869-4FA9-499A-BAD0-132CA528A571")]
    public enum kCompattaComanda
    {
        kCompattaComanda_Mai,
        kCompattaComanda_Sempre
    }
}
