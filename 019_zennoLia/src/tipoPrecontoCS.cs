/*
 * tipoPrecCS_Veloce is 0 and tipoPrecCS_Definitivo is 1, following declaration order.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("6791AE45-54B5-49AC-B74F-EAF794885ED3")]
    public enum tipoPrecontoCS
    {
        tipoPrecCS_Veloce,
        tipoPrecCS_Definitivo
    }
}
