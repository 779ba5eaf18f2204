/*
 * Numbering starts at 1, so KDriverEtich_Zebra is 3 and 0 matches no named member.
 */
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("F8C9162B-FA56-42C5-9D2B-0C25BF665A9F")]
public enum kEtichetteDriver
{
    KDriverEtich_Windows = 1,
    KDriverEtich_Dymo,
    KDriverEtich_Zebra
}
