/*
 * Three handling choices numbered 0 to 2 by order; the zero default is
 * gestioneOmaggio_NonStampare.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("B63A0925-D23C-4D4B-9B77-E1A86BE6B791")]
    public enum tipoGestioneOmaggio
    {
        gestioneOmaggio_NonStampare,
        gestioneOmaggio_StampaConImportoZero,
        gestioneOmaggio_StampaScontoCento
    }
}
