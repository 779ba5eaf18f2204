/*
 * Alignment codes for the OPOS_ calls. Right is 2 and Center is 1 regardless of their declaration
 * order.
 */
namespace PrinterDriverV10 {
    using System.Runtime.InteropServices;
    
    
    [GuidAttribute("9647CCD6-3C77-4BDB-842B-3AB3EE5F3154")]
    public enum OPOS_FontAlignment : int {
        
        OPOS_Left = 0,
        
        OPOS_Right = 2,
        
        OPOS_Center = 1,
    }
}
