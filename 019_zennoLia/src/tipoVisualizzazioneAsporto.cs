/*
 * Two takeaway display modes: visualizzazioneAsporto_Planner is 0 and visualizzazioneAsporto_Lista
 * is 1.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("35BC4F5D-1125-45D0-98AD-3FEAA00ACB13")]
    public enum tipoVisualizzazioneAsporto
    {
        visualizzazioneAsporto_Planner,
        visualizzazioneAsporto_Lista
    }
}
