/*
 * Width codes start at 1, so an unassigned field of this type holds 0, which matches no member.
 */
namespace PrinterDriverV10 {
    using System.Runtime.InteropServices;
    
    
    [GuidAttribute("03710EF4-4BA4-4E1C-A7E7-28C1FE3299F5")]
    public enum OPOS_FontWidthPrt : int {
        
        OPOS_w1 = 1,
        
        OPOS_w2 = 2,
    }
}
