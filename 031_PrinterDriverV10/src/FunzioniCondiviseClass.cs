/*
 * Using new on this class makes the runtime create the COM component registered under the GUID
 * below. Its two extern methods forward to that component and repeat the DispIds of
 * FunzioniCondivise___v0, so the results are computed entirely by the component.
 */
namespace PrinterDriverV10
{
    using System;
    using System.Runtime.InteropServices;

    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FAppObject | TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId)]
    [Guid("15C155D6-C780-427B-94F9-7EC9DED12FAA")]
    [ClassInterface(ClassInterfaceType.None)]
    public class FunzioniCondiviseClass : _FunzioniCondivise, FunzioniCondivise
    {
        // Methods

        [DispId(0x60030000)]
        public virtual extern PrinterType getPrinterTypeFromTipoECR([In, Out] ref tipoECR tipoECR_doc);
        [DispId(0x60030001)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDescrizioneTipoPagamentoCassa([In, Out] ref kkTipoPagamentoCassa locTipoPag);
    }


}
