/*
 * Declares the enums and the struct shared by this namespace's COM classes. Each carries a fixed
 * Guid so that COM sees the same type identity, and enum members without explicit values are
 * numbered from 0 in declaration order.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("32117E7A-8AAB-4448-8BA2-114D24AD2B61")]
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

    [Guid("A42D39F6-2913-48E8-8E3D-376721160886")]
    public enum KStatoConnServer
    {
        KStatoConnServer_MaiConnesso = -1,
        KStatoConnServer_OFF_LINE = 0,
        KStatoConnServer_ON_LINE = 1
    }

    [Guid("6A6CA18F-B19F-43D1-8A88-BCFA54186BD4")]
    public enum LinguaListino
    {
        lingua_Default,
        lingua_Personalizzata1,
        lingua_Personalizzata2,
        lingua_Personalizzata3,
        lingua_Personalizzata4,
        /// <summary>
        /// This member is set to -1 explicitly, so it stays outside the 0 to 4 range the other
        /// members take implicitly.
        /// </summary>
        lingua_Nessuna = -1,
        // The names the callers use for these values
        linguaPrincFastBasic = lingua_Default
    }

    /// <summary>
    /// Pack=4 caps field alignment at 4 bytes. On 32-bit the offsets are 0, 4, 8, 12 and 16, for 20
    /// bytes in all. On 64-bit each BSTR pointer takes 8 bytes, which gives offsets 0, 4, 12, 16
    /// and 24 and a size of 28 bytes.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4), Guid("BD436163-4952-4ED6-BD97-181B122C014D")]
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

    [Guid("DC5B516E-D174-45A7-A0E8-7A2618AEF7DF")]
    public enum OperazioneIButton
    {
        IButton_OpLogin,
        IButton_OpAccessoTavolo,
        IButton_OpStampaDocumento,
        IButton_OpAccessoBanco
    }
}
