/*
 * Declares a dual COM interface, bound by GUID to an existing COM class, with one parameterless
 * void call that the runtime forwards to the COM object.
 */
namespace zennoLia {
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    
    
    [ComImportAttribute()]
    [GuidAttribute("7FBACBFC-F3F5-49F8-B870-9E6617D5AADC")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(((short)(4304)))]
    public interface _KitchenMonitor {

        [DispId(1610809347)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void load();
    }
}
