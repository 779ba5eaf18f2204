/*
 * Binds a COM class that holds a day's totals, so managed code can create it with new. Each extern
 * method forwards to the COM object identified by the class Guid, and each get_ and set_ pair
 * shares a DispId, so both halves read and write the same property.
 */
using System;
using System.Runtime.InteropServices;
using BoxObjects;

namespace PrinterDriverV10
{
    /// <summary>
    /// ClassInterfaceType.None exposes no generated class interface, so callers reach these members
    /// through the two interfaces the class implements.
    /// </summary>
    [ComImport, Guid("E702DF5B-70B7-40AE-95C9-6D281C9682DA"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class TotaliDelGiornoClass : _TotaliDelGiorno, TotaliDelGiorno
    {
        [DispId(1745027075)]
        public virtual extern void set_TotaleFinanziarioFiscaleGiornaliero([In, Out] ref double p0);

        [DispId(1745027074)]
        public virtual extern void set_TotaleFinanziarioFatture([In, Out] ref double p0);

        [DispId(1745027073)]
        public virtual extern void set_NrScontriniEmessi([In, Out] ref short p0);

        [DispId(1745027072)]
        public virtual extern void set_NrFattureEmesse([In, Out] ref short p0);

        [DispId(1745027075)]
        public virtual extern double get_TotaleFinanziarioFiscaleGiornaliero();

        [DispId(1745027074)]
        public virtual extern double get_TotaleFinanziarioFatture();

        [DispId(1745027073)]
        public virtual extern short get_NrScontriniEmessi();

        [DispId(1745027072)]
        public virtual extern short get_NrFattureEmesse();
    }
}
