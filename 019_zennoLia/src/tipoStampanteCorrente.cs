/*
 * Identifies the current receipt printer model by a fixed integer from -1 up to 10.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("3A242849-D97B-493D-B6B3-2D78B43D4645")]
    public enum tipoStampanteCorrente
    {
        /// <summary>
        /// The only negative value, kept apart from the model numbers 0 to 10; every value is
        /// explicit, so members can be reordered without renumbering.
        /// </summary>
        stampanteWindows = -1,
        stampantePRT100 = 0,
        stampante295 = 1,
        stampanteTML90_Ric = 2,
        stampantePRT100_Ric = 3,
        stampanteCustom282 = 4,
        stampanteCustom282_B = 5,
        stampanteCustomCube = 6,
        stampanteZebraLP2824 = 7,
        stampanteEpson220 = 8,
        stampanteEpsonWin = 9,
        stampanteCustomCubeRic = 10
    }
}
