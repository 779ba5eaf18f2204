/*
 * Six report selectors valued 0 to 5 in declaration order, so inserting a member renumbers every
 * member after it.
 */
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("EBEABB51-77A6-48FA-A3D3-C4F2027D2C44")]
public enum kRapportoX
{
    kRappX_TotFinGiorn,
    kRappX_TotOpGiorn,
    kRappX_TotOrarioGiorn,
    kRappX_TotPLUGiorn,
    kRappX_TotRepGiorn,
    kRappX_TotIVA
}
