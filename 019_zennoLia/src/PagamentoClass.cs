/*
 * Exposes a creatable COM object that holds a list of payments. It has methods to load them for an
 * idComanda and idConto pair, to add, look up and remove entries, and to reorder them through
 * ordinaPagamentiPerStampa. Every call is forwarded to the COM object, and arguments go by ref in
 * both directions.
 */
namespace zennoLia
{
    using PrinterDriverV10;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("47F79200-9332-4255-9E29-11EB6C5DD667"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class PagamentoClass : _Pagamento, Pagamento
    {
        /// <summary>
        /// idBuonoPasto defaults to -1 and qtaBuoni to 0 when a caller omits them; C# lets callers
        /// leave out optional ref arguments like these only on COM interop types.
        /// </summary>
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void addPagamento([In, Out] ref kkTipoPagamentoCassa tipo, [In, Out] ref int id, [Optional, DefaultParameterValue(-1), In, Out] ref int idBuonoPasto, [Out, In, DefaultParameterValue(0), Optional] ref int qtaBuoni);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000a)]
        public virtual extern void clearPagamenti();
        [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DeleteAllPagamenti();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)]
        public virtual extern void deletePagamento([In, Out] ref int idPagamentoProgressivo);
        [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DeletePagamenti();
        /// <summary>
        /// Returns an int, not a bool, for the id passed by ref.
        /// </summary>
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int esistePagamento([Out, In] ref int idPagamento);
        /// <summary>
        /// recuperaDaDatabase defaults to true when it is omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
        public virtual extern void load([In, Out] ref int idComanda, [In, Out] ref int idConto, [Out, DefaultParameterValue(true), Optional, In] ref bool recuperaDaDatabase);
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ordinaPagamentiPerStampa();
    }
}
