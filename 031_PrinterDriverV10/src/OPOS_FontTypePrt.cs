/*
 * Font type codes. OPOS_A is 0, so it is the value an unset variable of this type holds.
 */
namespace PrinterDriverV10 {
    using System.Runtime.InteropServices;
    
    
    [GuidAttribute("715D4637-DCBB-4158-B680-28BB1C24E3FD")]
    public enum OPOS_FontTypePrt : int {
        
        OPOS_A = 0,
        
        OPOS_B = 1,
    }
}
