namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.CustomMarshalers;


    using ADODB;
    using Utilities2bit;
    using VBA;
    using DUE_DOCS;
    using OptionManager;

    /// <summary>
    /// The structure descrizioneElemento.
    /// </summary>
    [Guid("A8464851-23F0-4AC7-980C-B941CDDC331C")]
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct descrizioneElemento
    {
        /// <summary>
        /// Field descrizione.
        /// </summary>
        [MarshalAs(UnmanagedType.BStr)]
        public string descrizione;

        /// <summary>
        /// Field descrizionePulsante.
        /// </summary>
        [MarshalAs(UnmanagedType.BStr)]
        public string descrizionePulsante;
    }
}
