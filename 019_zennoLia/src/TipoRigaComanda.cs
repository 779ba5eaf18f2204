using PrinterDriverV10;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Utilities2bit;

namespace zennoLia
{
    [Guid("C8163A79-1CA7-4413-A946-EDAB02CCA71D")]
    public enum TipoRigaComanda
    {
        TRC_RigaComanda,
        TRC_RigaComanda_Promo,
        TRC_RigaComanda_Acconto,
        TRC_RigaComanda_Premio,
        TRC_RigaSconto_Manuale = 11,
        TRC_RigaSconto_Fidelity = 12,
        TRC_RigaSconto_Promo = 13,
        TRC_RigaServizio = 20
    }
}
