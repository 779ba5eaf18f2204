/*
 * Six document kinds valued 0 to 5; kkPreconto is 0 and is therefore the default value.
 */
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("B265065A-D93B-4DFC-90A9-1BDC47740D72")]
public enum kkTipoDocumento
{
    kkPreconto,
    kkPrecontoDefinitivo,
    kkricevuta,
    kkfattura,
    kkScontrinoFiscale,
    kkSospeso
}
