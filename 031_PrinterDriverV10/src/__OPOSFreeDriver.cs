/*
 * Declares a dispatch-only event interface with five notifications identified by DispIds 1 to 5,
 * plus one delegate type per notification with the matching signature.
 */
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[ComImport]
[Guid("51C2FC98-412B-4969-8048-0B0044B9A79D")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
public interface __OPOSFreeDriver
{
    /// <summary>
    /// ErroreStampante is the only event that carries an argument; it is passed by ref, so a
    /// handler may change the code it receives.
    /// </summary>
    [DispId(1)]
    [PreserveSig]
    void ErroreStampante([In][Out] ref ErroreStampante codiceErrore);

    [DispId(2)]
    [PreserveSig]
    void stampaCompletata();

    [DispId(3)]
    [PreserveSig]
    void coperchioAlzato();

    [DispId(4)]
    [PreserveSig]
    void cartaEsaurita();

    [DispId(5)]
    [PreserveSig]
    void cartaInEsaurimento();
}

[ComVisible(false)]
public delegate void __OPOSFreeDriver_ErroreStampanteEventHandler([In][Out] ref ErroreStampante codiceErrore);

[ComVisible(false)]
public delegate void __OPOSFreeDriver_stampaCompletataEventHandler();

[ComVisible(false)]
public delegate void __OPOSFreeDriver_coperchioAlzatoEventHandler();

[ComVisible(false)]
public delegate void __OPOSFreeDriver_cartaEsauritaEventHandler();

[ComVisible(false)]
public delegate void __OPOSFreeDriver_cartaInEsaurimentoEventHandler();
