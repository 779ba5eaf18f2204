/*
 * Declares the enums and the one struct that the COM-imported classes in this namespace exchange.
 * Each carries a Guid that ties it to its type-library definition. KStatoConnServer and
 * LinguaListino both reserve -1 as an extra value outside their zero-based range.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("574EC620-B630-4326-8017-D0BCB503455D")]
    public enum KSincroLocalData
    {
        KSLD_Comande,
        KSLD_ScontriniTestate,
        KSLD_ScontriniDettaglio,
        KSLD_ScontriniPagamenti,
        KSLD_TrFidelity,
        KSLD_IngredientiTestate,
        KSLD_IngredientiDettaglio,
        KSLD_IngredientiLink
    }

    [Guid("2804CD60-EFA2-4BDA-A341-873F927EE6F7")]
    public enum KStatoConnServer
    {
        /// <summary>
        /// This is the only member here with an explicit value, and the next two count on from it,
        /// so OFF_LINE is 0 and ON_LINE is 1.
        /// </summary>
        KStatoConnServer_MaiConnesso = -1,
        KStatoConnServer_OFF_LINE,
        KStatoConnServer_ON_LINE
    }

    [Guid("49DFF0C0-6506-47C0-AF02-EB6BA976E5E3")]
    public enum LinguaListino
    {
        lingua_Default = 0,
        lingua_Personalizzata1 = 1,
        lingua_Personalizzata2 = 2,
        lingua_Personalizzata3 = 3,
        lingua_Personalizzata4 = 4,
        lingua_Nessuna = -1
    }

    /// <summary>
    /// Pack=4 caps field alignment at four bytes, so padding follows the short id before the first
    /// BStr pointer.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4), Guid("53636F15-E5EB-4010-B194-3489E94F42BF")]
    public struct LinguaSettings
    {
        public short id;
        [MarshalAs(UnmanagedType.BStr)]
        public string descrizione;
        public short attiva;
        [MarshalAs(UnmanagedType.BStr)]
        public string font;
        public int inputMode;
    }

    [Guid("4A3EB325-3378-4C03-91F1-B4D353A3F69D")]
    public enum OperazioneIButton
    {
        IButton_OpLogin = 0,
        IButton_OpAccessoTavolo = 1,
        IButton_OpStampaDocumento = 2,
        IButton_OpAccessoBanco = 3
    }
}
