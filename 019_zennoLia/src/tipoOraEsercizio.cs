/*
 * Two members numbered by order: oraEsercizio_Apertura is 0 and OraEsercizio_Chiusura is 1.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("2CB321FC-7FB7-4F48-8A37-75934710E850")]
    public enum tipoOraEsercizio
    {
        oraEsercizio_Apertura,
        OraEsercizio_Chiusura
    }
}
