/*
 * Three operations numbered 0 to 2 by order, so a default-initialised value is
 * leggi_stampaScontrino, not nessunaFunzione.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("63CD7AAA-AF83-47CD-960D-65CF7FEAA3D4")]
    public enum operazioneLetturaFidelity
    {
        leggi_stampaScontrino,
        leggi_conferma,
        nessunaFunzione
    }
}
