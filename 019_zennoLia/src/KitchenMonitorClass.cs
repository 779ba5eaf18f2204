/*
 * Exposes a creatable COM object whose only member declared here is load, which the runtime
 * forwards to the COM object with no arguments and no result.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("65F385E7-E699-424B-A07E-653DDCCBB5F3"), ClassInterface(ClassInterfaceType.None)]
    public class KitchenMonitorClass : _KitchenMonitor, KitchenMonitor
    {
        [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void load();
    }
}
