namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("A25BF6F4-1DF4-4CEC-80B7-E2C66D134CA0"), StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct infoDocumento
    {
        // Fields
        [MarshalAs(UnmanagedType.I4)]
        public int m_idTestataDocumento;
        [MarshalAs(UnmanagedType.I4)]
        public OptionManager.documentoConto m_TipoDocumento;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_connessioneP;
    }
}
