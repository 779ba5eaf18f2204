/*
 * Four colour choices valued 0 to 3 in order, with kColoreProgramma_Nero at 3, so reordering
 * changes the integer each name carries across COM.
 */
namespace OptionManager
{
    using System.Runtime.InteropServices;

    [Guid("1EB461EF-D412-41F2-8610-4045B70E4036")]
    public enum kColoreProgramma
    {
        kColoreProgramma_Blu,
        kColoreProgramma_Acqua,
        kColoreProgramma_Argento,
        kColoreProgramma_Nero
    }
}
