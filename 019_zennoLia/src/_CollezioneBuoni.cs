/*
 * Declares a COM interface, bound by its GUID, exposing one parameterless load method dispatched
 * through COM interop.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("A92A2E98-9516-479F-8415-066AA96D0744"), TypeLibType((short) 0x10d0)]
    public interface _CollezioneBuoni
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
        void load();
    }
}
