/*
 * Declares a COM-creatable class whose methods have no managed body. Each extern InternalCall
 * method is forwarded by the runtime to the COM object named by the class GUID, and is dispatched
 * by its DispId. Arguments marked [In][Out] ref are marshaled to the object and copied back
 * afterwards, so the callee can change the caller's variables.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia;

/// <summary>
/// With ClassInterfaceType.None no class interface is generated, so callers reach these members
/// through the implemented _Pagamento and Pagamento interfaces.
/// </summary>
[ComImport]
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType((short)2)]
[Guid("A71E88F1-25EE-4EF3-B2DD-51A9619316F5")]
public class PagamentoClass : _Pagamento, Pagamento
{
    /// <summary>
    /// recuperaDaDatabase is optional, with a recorded default of true for callers that omit it.
    /// </summary>
    [DispId(1610809348)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void load([In] [Out] ref int idComanda, [In] [Out] ref int idConto, [In] [Out] [Optional] [DefaultParameterValue(true)] ref bool recuperaDaDatabase);

    [DispId(1610809349)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int esistePagamento([In] [Out] ref int idPagamento);

    /// <summary>
    /// idBuonoPasto and qtaBuoni are optional, with recorded defaults of -1 and 0; tipo is an enum
    /// type from PrinterDriverV10 and, like the others, is passed in and out.
    /// </summary>
    [DispId(1610809350)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void addPagamento([In] [Out] ref PrinterDriverV10.kkTipoPagamentoCassa tipo, [In] [Out] ref int id, [In] [Out] [Optional] [DefaultParameterValue(-1)] ref int idBuonoPasto, [In] [Out] [Optional] [DefaultParameterValue(0)] ref int qtaBuoni);

    [DispId(1610809351)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void deletePagamento([In] [Out] ref int idPagamentoProgressivo);

    [DispId(1610809352)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void DeleteAllPagamenti();

    [DispId(1610809353)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void DeletePagamenti();

    [DispId(1610809354)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void clearPagamenti();

    [DispId(1610809355)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void ordinaPagamentiPerStampa();
}
