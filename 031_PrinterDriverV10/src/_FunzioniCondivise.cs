/*
 * Declares a COM interface with two calls, each taking its enum argument by reference: one maps a
 * tipoECR value to a PrinterType, and the other returns a BSTR string for a kkTipoPagamentoCassa
 * value.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("82B87EB5-0D16-4C03-9332-17F4C3EA465A")]
[TypeLibType(4304)]
[ComImport]
public interface _FunzioniCondivise
{
    [DispId(1610809344)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    PrinterType getPrinterTypeFromTipoECR([In][Out] ref tipoECR tipoECR_doc);

    [DispId(1610809345)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    string GetDescrizioneTipoPagamentoCassa([In][Out] ref kkTipoPagamentoCassa locTipoPag);
}
