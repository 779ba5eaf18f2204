/*
 * Lists seven barcode kinds with implicit values from kUpcA = 0 to kCodabar = 6.
 */
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("BB97F805-3F9E-4AFE-850C-7CFBE4EF951E")]
public enum kBarcode
{
    kUpcA,
    kUpcE,
    kEan13,
    kEan8,
    K3of9,
    kItf,
    kCodabar
}
