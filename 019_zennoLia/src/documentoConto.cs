/*
 * Lists four document kinds numbered 0 to 3 in declaration order, so docConto_ScontrinoFiscale is
 * 3.
 */
namespace OptionManager
{
    using System.Runtime.InteropServices;

    [Guid("09962AD5-3938-44E9-96E6-A704CEA12CCD")]
    public enum documentoConto
    {
        docConto_Fattura,
        docConto_Ricevuta,
        docConto_Preconto,
        docConto_ScontrinoFiscale
    }
}
