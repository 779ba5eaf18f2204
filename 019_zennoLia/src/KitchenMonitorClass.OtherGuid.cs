/*
 * Wraps a COM object that exposes one extern load method, dispatched by its DispId with no
 * arguments and no result.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 2), ClassInterface((short) 0), Guid("077B97A7-6660-430E-9D79-E8680D059FF1")]
    public class KitchenMonitorClass : _KitchenMonitor, KitchenMonitor
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048003)]
        public virtual extern void load();
    }
}
