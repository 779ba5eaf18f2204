/*
 * Imports a dual COM interface exposing two double totals and two short counts as properties, each
 * read and written through a get_/set_ pair that shares one DispId.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[ComImport]
[Guid("0BD9D4C0-B3F0-49FE-8396-510404003648")]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
public interface _TotaliDelGiorno
{
    /// <summary>
    /// All setters are declared before all getters; in a dual interface that order sets the vtable
    /// slots, so reordering would misroute calls.
    /// </summary>
    [SpecialName]
    [DispId(1745027075)]
    void set_TotaleFinanziarioFiscaleGiornaliero([In][Out] ref double p0);

    [SpecialName]
    [DispId(1745027074)]
    void set_TotaleFinanziarioFatture([In][Out] ref double p0);

    [SpecialName]
    [DispId(1745027073)]
    void set_NrScontriniEmessi([In][Out] ref short p0);

    [SpecialName]
    [DispId(1745027072)]
    void set_NrFattureEmesse([In][Out] ref short p0);

    [SpecialName]
    [DispId(1745027075)]
    double get_TotaleFinanziarioFiscaleGiornaliero();

    [SpecialName]
    [DispId(1745027074)]
    double get_TotaleFinanziarioFatture();

    [SpecialName]
    [DispId(1745027073)]
    short get_NrScontriniEmessi();

    [SpecialName]
    [DispId(1745027072)]
    short get_NrFattureEmesse();
}
