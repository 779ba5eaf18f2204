/*
 * A dispatch-only COM interface with one parameterless member, ConnServerIsDown at DispId 1,
 * matching the handler delegate of that name.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, InterfaceType((short) 2), TypeLibType((short) 0x1090), Guid("0BCC0B64-CF21-44DA-9607-31B52B81D62E")]
    public interface __easyPOSAnagrafiche
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1), PreserveSig]
        void ConnServerIsDown();
    }
}
