/*
 * Three modes with implicit values 0 to 2, so kDitronModalitaQtaDecimale_NessunValore is also the
 * type's default value.
 */
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("09CB7B52-DAAB-497B-B825-4F3A5204A9A1")]
public enum kDitronModalitaQtaDecimale
{
    kDitronModalitaQtaDecimale_NessunValore,
    kDitronModalitaQtaDecimale_StampaQta,
    kDitronModalitaQtaDecimale_StampaQtaPrezzo
}
