namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Pack=4), Guid("16489CB2-7EAC-4E3B-9612-21DD9F23E8F9")]
    public struct elementoMatch
    {
        // Fields
        [MarshalAs(UnmanagedType.I4)]
        public int idPietanza;
        [MarshalAs(UnmanagedType.I4)]
        public int idCategoria;
    }
}
