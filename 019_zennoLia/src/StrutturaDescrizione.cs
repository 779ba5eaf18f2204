namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Pack = 4), Guid("1E690533-B21C-42EE-8D46-86B575EB46A2")]
    public struct StrutturaDescrizione
    {
        [MarshalAs(UnmanagedType.ByValArray, ArraySubType = (UnmanagedType)80, SizeConst = 4)]
        public descrizioneElemento[] descrizioneLingua;
    }
}
