/*
 * Declares a COM interface, matched by its GUID, with a single parameterless load method that the
 * runtime dispatches through COM interop.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("8C4DC0BF-1D6D-4B39-A262-4F92D6610DB0"), TypeLibType((short) 0x10d0)]
    public interface _CollezioneMenuFissi
    {
        [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall)]
        void load();
    }
}
