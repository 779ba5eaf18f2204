/*
 * Values start at 1, so Contanti is 1 and RestoTicket is 8; zero names no member, and reordering
 * changes the integers passed across COM.
 */
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("29E92145-6E35-499E-A99E-FFC8519D1C2D")]
public enum kkTipoPagamentoCassa
{
    kkTipoPagamentoCassa_Contanti = 1,
    kkTipoPagamentoCassa_POS,
    kkTipoPagamentoCassa_CartaCredito,
    kkTipoPagamentoCassa_Assegno,
    kkTipoPagamentoCassa_Ticket,
    kkTipoPagamentoCassa_NonPagato,
    kkTipoPagamentoCassa_Prepagata,
    kkTipoPagamentoCassa_RestoTicket
}
