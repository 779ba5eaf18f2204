/*
 * Defines integer-backed enumerations for selecting a fiscal register model, a plain printer model
 * and customer display behaviour, plus the result codes of a closing operation. Every member has
 * an explicit value, so the number, not the position in the listing, is what callers store or
 * exchange. Each enum also carries a fixed GuidAttribute from System.Runtime.InteropServices,
 * giving it a stable identity when exposed through COM.
 */
namespace PrinterDriverV10
{


    /// <summary>enum tipoECR</summary>
    /// <remarks>Enumerativo tipi fiscali stampanti</remarks>
    [System.Runtime.InteropServices.GuidAttribute("43C01FFA-8DCA-4FD3-AACF-A430272E7F06")]
    public enum tipoECR
    {
        /// <summary>
        /// Numbering runs from 0 and skips 31, so casting 31 to tipoECR yields an unnamed value
        /// rather than a member.
        /// </summary>
        K_prt100 = 0,
        K_olivettipj = 1,
        K_olivettiej = 2,
        k_MicrelecM310 = 3,
        k_sarema = 4,
        k_Rch_G600 = 5,
        k_Rch_G1200 = 6,
        k_Rch_G2000 = 7,
        k_Rch_G3000 = 8,
        k_Rch_G261 = 9,
        k_Rch_G350 = 10,
        k_Rch_GMizar = 11,
        K_olivetti6600 = 12,
        K_olivettiLogic = 13,
        k_NCRRealCashEJ = 14,
        k_EpsonFp90 = 15,
        k_FasyLibeccio = 16,
        k_rchonda = 17,
        k_rchGlobe = 18,
        k_IbmEntry2000 = 19,
        K_WincorNixdorf = 20,
        K_sweda = 21,
        K_Ditron = 22,
        k_customFiscal = 23,
        k_customCubeNotFiscal = 24,
        k_zebra2824 = 25,
        k_RchNucleo = 26,
        k_MicrelecEdipos = 27,
        k_ScontrinoNonStampare = 28,
        k_dataProcess = 29,
        k_CustomXonXoff = 30,
        k_AxonFpID = 32, // driver AxonFpID
        k_OlivettiElaExecute = 33,
        k_RemotePrinter = 800, // Printer over LAN
        k_Epson220 = 1000,
        /// <summary>
        /// Values 34 to 38 follow 33 in number although they appear after 800 and 1000 in the
        /// listing; changing any value changes what an already stored number means.
        /// </summary>
        k_OlivettiElaExecute_Gestionale = 34,
        k_AxonFpID_Sky = 35,
        k_RCHMultiDriver = 36,
        k_NCRUpos = 37,
        k_AxonManager = 38,
    }


    /// <summary>enum tipoPrt</summary>
    /// <remarks>Enumerativo tipi stampanti</remarks>
    [System.Runtime.InteropServices.GuidAttribute("9D367B1F-406E-48E0-85B1-3ED8853489AE")]
    public enum tipoPrt
    {
        k_prt100drv = 0,
        k_Custom282drv = 6,
        k_Custom282_Bdrv = 9,
        k_customCube = 10,
        k_zebraLP2824 = 25,
        k_NonStampare = 500,
        /// <summary>
        /// This member has the same name as tipoECR.k_Epson220 but the value 600 rather than 1000,
        /// so the two enums cannot be cast into each other by number.
        /// </summary>
        k_Epson220 = 600,
        k_Html = 994,
        k_WindowsEpson = 995,
    }

    /// <summary>enum kk_StandardDisplayType</summary>
    /// <remarks>Enumerativo monitor display cliente (standard)</remarks>
    [System.Runtime.InteropServices.GuidAttribute("DA2D64CF-56F6-4EDA-879F-84771025AF7F")]
    public enum kk_StandardDisplayType
    {
        kk_SDT_EscPos = 0,
        kk_SDT_MegaposDisplay_MP3435 = 1,
        kk_SDT_NCRDisplay_7611 = 2,
    }

    /// <summary>enum resChiusura</summary>
    [System.Runtime.InteropServices.GuidAttribute("6D7C5525-24D0-4D09-97F7-7EFD27879618")]
    public enum resChiusura
    {
        /// <summary>
        /// The values are not boolean-like: 1 is kErrore and 2 is ktrue, while default(resChiusura)
        /// is kfalse.
        /// </summary>
        ktrue = 2,
        kfalse = 0,
        kErrore = 1,
        kNotSupported = 3,
    }

    /// <summary>enum kk_DisplayType</summary>
    /// <remarks>Enumerativo monitor display cliente</remarks>
    [System.Runtime.InteropServices.GuidAttribute("385D3981-0534-47A1-B7B9-3F6CC4099637")]
    public enum kk_DisplayType
    {
        /// <summary>
        /// With value 0, this is what an unset kk_DisplayType field holds by default.
        /// </summary>
        kk_StandardEscPos = 0,
        kk_OposDriver = 1,
    }

    /// <summary>enum kk_EntertainmentDisplayType</summary>
    /// <remarks>Enumerativo monitor display cliente</remarks>
    [System.Runtime.InteropServices.GuidAttribute("61BC68B0-7D77-44CC-82C5-3604E1D4A5C5")]
    public enum kk_EntertainmentDisplayType
    {
        /// <summary>
        /// With value 0, kk_Fixed is the default for an uninitialised value of this enum.
        /// </summary>
        kk_Fixed = 0,
        kk_LeftToRight = 1,
        kk_RightToLeft = 2,
    }
}
