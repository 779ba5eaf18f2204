namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("841B63AD-39BE-4549-962F-96B34AE0925C"), StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct comandaLight
    {
        public OptionManager.tipoConsegnaAsporto tipoComanda;
        public int idComanda;
        [MarshalAs(UnmanagedType.BStr)]
        public string cliente;
        public DateTime ora;
    }
}
