namespace PrinterDriverV10
{
    using System.Runtime.InteropServices;

    // The coclass interfaces of the type library: each carries the GUID of its class's default interface
    // and names the class that creates it.

    [ComImport, Guid("FED3FC5A-1326-4FA9-8ED6-3975225AF207"), CoClass(typeof(FiscalDriverClass))]
    public interface FiscalDriver : _FiscalDriver
    {
    }

    [ComImport, Guid("9CB0CC3E-0F1C-497F-9211-E400FDADE5D3"), CoClass(typeof(ReportPrinterClass))]
    public interface ReportPrinter : _ReportPrinter
    {
    }

    [ComImport, Guid("CC7ADF9B-A4EF-4653-8751-F6DA01AE60E4"), CoClass(typeof(DisplayDriverClass))]
    public interface DisplayDriver : _DisplayDriver
    {
    }

    [ComImport, Guid("F7275C87-7CA6-47B8-B405-6228ED5A51EE"), CoClass(typeof(FreeDriverClass))]
    public interface FreeDriver : _FreeDriver
    {
    }

    [ComImport, Guid("3BED7A3C-BC80-4517-B325-D8D51E0B36F3"), CoClass(typeof(OPOSFreeDriverClass))]
    public interface OPOSFreeDriver : _OPOSFreeDriver, __OPOSFreeDriver_Event
    {
    }

    [ComImport, Guid("82B87EB5-0D16-4C03-9332-17F4C3EA465A"), CoClass(typeof(FunzioniCondiviseClass))]
    public interface FunzioniCondivise : _FunzioniCondivise
    {
    }

    [ComImport, Guid("1262AD75-18D4-4E00-9571-523C8139E208"), CoClass(typeof(PLUForSendClass))]
    public interface PLUForSend : _PLUForSend
    {
    }

    [ComImport, Guid("0BD9D4C0-B3F0-49FE-8396-510404003648"), CoClass(typeof(TotaliDelGiornoClass))]
    public interface TotaliDelGiorno : _TotaliDelGiorno
    {
    }

    // The events of the source interface __OPOSFreeDriver, as .NET events.
    [ComEventInterface(typeof(__OPOSFreeDriver), typeof(__OPOSFreeDriver_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface __OPOSFreeDriver_Event
    {
        event __OPOSFreeDriver_ErroreStampanteEventHandler ErroreStampante;
        event __OPOSFreeDriver_stampaCompletataEventHandler stampaCompletata;
        event __OPOSFreeDriver_coperchioAlzatoEventHandler coperchioAlzato;
        event __OPOSFreeDriver_cartaEsauritaEventHandler cartaEsaurita;
        event __OPOSFreeDriver_cartaInEsaurimentoEventHandler cartaInEsaurimento;
    }
}
