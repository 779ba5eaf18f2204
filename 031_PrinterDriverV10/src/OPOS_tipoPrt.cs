/*
 * Names three OPOS printer kinds with fixed values 0, 1 and 2.
 */
namespace PrinterDriverV10
{
    [global::System.Runtime.InteropServices.GuidAttribute("5570DDC7-16DA-4644-B500-98643980FA94")]
    public enum OPOS_tipoPrt
    {
        OPOS_Bixolon = 0,
        OPOS_Olivetti = 1,
        OPOS_Epson = 2,
    }
}
