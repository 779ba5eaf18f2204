/*
 * Declares the dispatch-only COM interface: late-bound callers reach each method through IDispatch
 * by its fixed DispId.
 */
using System;
using System.Runtime.InteropServices;

namespace IUPB_COM
{
    [GuidAttribute("46B4DF54-78AD-44A3-AD2A-3E7F0AB6B61B"),
    InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch),
    ComVisible(true)]
    public interface IUPBCOM
    {
        [DispId(1)]
        bool ShowForm(double valoreConto, int reciptNumber, int cashierID);

        [DispId(2)]
        String TotaleBuoniLetti();

        [DispId(3)]
        bool BruciaBuoni();

        [DispId(4)]
        void AnnullaBuoni();
    }
}
