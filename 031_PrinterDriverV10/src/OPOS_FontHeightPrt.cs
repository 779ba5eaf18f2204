/*
 * Height codes start at 1, so default(OPOS_FontHeightPrt), which is 0, matches no member.
 */
namespace PrinterDriverV10 {
    using System.Runtime.InteropServices;
    
    
    [GuidAttribute("B1572DA8-7E0E-4A88-858D-73467F92E2DC")]
    public enum OPOS_FontHeightPrt : int {
        
        OPOS_h1 = 1,
        
        OPOS_h2 = 2,
    }
}
