/*
 * Hidden COM interface with two members: one maps a tipoECR value to a PrinterType, the other
 * returns a BSTR for a kkTipoPagamentoCassa value. Both arguments are ref, so the component may
 * change them.
 */
namespace PrinterDriverV10
{

    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden), Guid("B266AB76-2BC3-4DA9-AE24-FD7AB661B8AC")]
    public interface FunzioniCondivise___v0
    {
        [DispId(0x60030000)]
        PrinterDriverV10.PrinterType getPrinterTypeFromTipoECR([In, Out] ref PrinterDriverV10.tipoECR tipoECR_doc);
        [DispId(0x60030001)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDescrizioneTipoPagamentoCassa([In, Out] ref PrinterDriverV10.kkTipoPagamentoCassa locTipoPag);
    }

}
