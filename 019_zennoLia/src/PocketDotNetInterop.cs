/*
 * Exposes two COM classes to managed code as typed classes, where every member is an extern call
 * that the runtime forwards to the COM object through the dispatch ID on its attribute. No member
 * has a managed body. ConfigurazioneDatiClass holds a single read-write setting that picks the
 * kind of data source. ContoClass wraps one bill object, and all of its properties and methods act
 * on that same underlying instance. Most parameters are marked In and Out and passed by ref, so
 * callers must pass variables, and any value the component writes back replaces the caller's
 * value.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia;

/// <summary>
/// ComImport with this Guid makes new ConfigurazioneDatiClass() create the registered COM class
/// with that CLSID. TypeLibType 11 combines the FAppObject, FCanCreate and FPredeclId flags.
/// ClassInterfaceType.None means the class exposes only the interfaces it implements.
/// </summary>
[ComImport]
[TypeLibType((short)11)]
[ClassInterface(ClassInterfaceType.None)]
[Guid("358C8AF1-C528-4050-8F15-1AA6595B6E50")]
public class ConfigurazioneDatiClass : _ConfigurazioneDati, ConfigurazioneDati
{
    /// <summary>
    /// Both accessors are extern calls into the COM object, so no value is held on the managed side
    /// between a set and a later get.
    /// </summary>
    [DispId(1745027072)]
    public virtual extern Utilities2bit.tipoDb tipoSorgenteDati { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027072)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027072)] [param: In] [param: Out] set; }
}

/// <summary>
/// TypeLibType 2 is FCanCreate alone. ComConversionLoss marks that part of the COM type could not
/// be fully described by these managed signatures.
/// </summary>
[ComImport]
[TypeLibType((short)2)]
[ClassInterface(ClassInterfaceType.None)]
[ComConversionLoss]
[Guid("A87CD22E-62F7-4CD2-9D70-4A9461C309FF")]
public partial class ContoClass : _Conto, Conto
{
    /// <summary>
    /// The result is marshalled as a COM interface pointer and typed as Conto, so callers use it
    /// through the same interface this class implements.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809364)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern Conto GetContoRigheNonFiscali();

    [DispId(1745027088)]
    public virtual extern LinguaListino lingua { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027088)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027088)] [param: In] [param: Out] set; }

    /// <summary>
    /// All three arguments are ref, so tipo, idTestata and connStringPreconti may come back changed
    /// after the call. The string travels as a BSTR.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809365)]
    public virtual extern void salvaInformazioniDocumento([In][Out] ref OptionManager.documentoConto tipo, [In][Out] ref int idTestata, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string connStringPreconti);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809366)]
    public virtual extern void includiComandaNelConto_ByRifComanda([In][Out][MarshalAs(UnmanagedType.Interface)] ref Comanda comandaConto);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809367)]
    public virtual extern void includiComandaCompleta();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809368)]
    public virtual extern void includiComandaCompletaAsporto([In][Out][MarshalAs(UnmanagedType.Interface)] ref Comanda comandaConto);

    /// <summary>
    /// Optional with a false default lets C# callers omit this ref argument, which the language
    /// allows only for COM calls like this one.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809369)]
    public virtual extern void annullaConto([In][Out][Optional][DefaultParameterValue(false)] ref bool isComandaAsporto);

    [DispId(1745027084)]
    public virtual extern int cliente { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027084)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027084)] [param: In] [param: Out] set; }

    /// <summary>
    /// Both identifiers are passed by ref, so pass variables, since the call can write new values
    /// into them.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809370)]
    public virtual extern void loadEx([In][Out] ref int id, [In][Out] ref int idComandaConto);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809371)]
    public virtual extern void creaConto([In][Out] ref int idComandaConto);

    /// <summary>
    /// Callers receive the returned RigaComanda interface and also any values written back into the
    /// six ref arguments, including riga itself.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809372)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern RigaComanda addRiga([In][Out][MarshalAs(UnmanagedType.Interface)] ref RigaComanda riga, [In][Out] ref double qta, [In][Out] ref int idTavolo, [In][Out] ref int idSala, [In][Out] ref bool hasBeenSplitted, [In][Out] ref int idUtente);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809374)]
    public virtual extern void deleteConto();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809375)]
    public virtual extern void cancelRiga([In][Out][MarshalAs(UnmanagedType.Interface)] ref RigaComanda rigaToCancel);

    /// <summary>
    /// Reads and writes look like an ordinary bool, but each access is a separate COM call.
    /// </summary>
    [DispId(1745027077)]
    public virtual extern bool calcoloResto_Locked { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027077)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027077)] [param: In] [param: Out] set; }

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809377)]
    public virtual extern void ordinaConto();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809378)]
    public virtual extern void ordinaContoStampa();

    /// <summary>
    /// When the last argument is omitted it defaults to -1. The three strings are BSTRs passed by
    /// ref, and the bool result comes from the component. preparaStampa_Sospeso below has the
    /// identical signature, and the same rules apply to it.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809380)]
    public virtual extern bool preparaStampa_PrecontoCortesia([In][Out][MarshalAs(UnmanagedType.BStr)] ref string nomeTavolo, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string nomeSala, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string percorsoOutputFileXML, [In][Out][Optional][DefaultParameterValue(-1)] ref int idContoRichiesta_PDA);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809381)]
    public virtual extern bool preparaStampa_Sospeso([In][Out][MarshalAs(UnmanagedType.BStr)] ref string nomeTavolo, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string nomeSala, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string percorsoOutputFileXML, [In][Out][Optional][DefaultParameterValue(-1)] ref int idContoRichiesta_PDA);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809382)]
    public virtual extern bool RemoveServizio();

    [DispId(1745027076)]
    public virtual extern string CF_PIVA { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027076)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027076)] [param: In] [param: Out] [param: MarshalAs(UnmanagedType.BStr)] set; }

    [DispId(1745027075)]
    public virtual extern RistampaDoc InfoRistampa { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027075)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027075)] [param: In] [param: Out] [param: MarshalAs(UnmanagedType.Interface)] set; }

    /// <summary>
    /// Valuta2, ImportoValuta2 and CambioValuta2 are separate COM properties, and nothing in this
    /// binding keeps the amount and the rate in step.
    /// </summary>
    [DispId(1745027074)]
    public virtual extern string Valuta2 { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027074)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027074)] [param: In] [param: Out] [param: MarshalAs(UnmanagedType.BStr)] set; }

    [DispId(1745027073)]
    public virtual extern double ImportoValuta2 { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027073)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027073)] [param: In] [param: Out] set; }

    [DispId(1745027072)]
    public virtual extern double CambioValuta2 { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027072)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027072)] [param: In] [param: Out] set; }

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809384)]
    public virtual extern bool getCalcoloServizioAttivoInComanda();

    /// <summary>
    /// Items come back in a VBA.Collection, so they are reached through that collection's interface
    /// rather than through a typed .NET list.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809385)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern VBA.Collection getListOfTallonToPrint();

    /// <summary>
    /// retStrError is a ref BSTR that the component can write into alongside the bool it returns.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809387)]
    public virtual extern bool BackupRigheComandaDelConto([In][Out][MarshalAs(UnmanagedType.BStr)] ref string retStrError);

    /// <summary>
    /// Both ints are passed by ref, so callers must supply variables rather than literal values.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809389)]
    public virtual extern void AddRigaContoInListaMPF([In][Out] ref int riga, [In][Out] ref int idComanda);
}
