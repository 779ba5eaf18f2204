/*
 * Maps each printer kind to an explicit integer, so the numbers stay stable for COM callers
 * whatever order the members are declared in. The values are not contiguous: integers between
 * them, such as 7 or 8, are still legal casts but match no named member.
 */
namespace PrinterDriverV10
{
    [global::System.Runtime.InteropServices.GuidAttribute("00958707-4B30-47F5-B670-74BAA72FF4D6")]
    public enum PrinterType
    {
        kprt100 = 0,
        k295 = 1,
        kWindows = 2,
        kTML90Ric = 3,
        kUseFiscalDriver = 4,
        kPRT100ric = 5,
        kCustom282 = 6,
        kCustom282_B = 9,
        kCustomCube = 10,
        kEpsonFP90 = 11,
        kNCRRealCashEJ = 14,
        kFasyLibeccio = 16,
        kRchOnda = 17,
        kRchGlobe = 18,
        KDitronFatture = 22,
        kCustomFatture = 23,
        kZebra2824 = 25,
        kCustomCubeRic = 30,
        kCustomNeosRic = 31,
        kAxonFiscalPrinters = 32,
        kOlivettiElaExecute = 33,
        kAxonFiscalPrinters_Sky = 34,
        kRCH_MultiDriver = 35,
        Kncrupos = 36,
        kAxonManager = 37,
        kEpson220 = 600,
        kEpsonTMp20Ric = 601,
        khtml = 994,
        kWindowsEpson = 995,
    }
}
