/*
 * Shared base for the room and table steps: list names, button key codes and the room selector
 * binding setting.
 */
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli
{
    public abstract class RalvaRioSaleTavoliBase : RalvaRioCommandBase
    {
        public const string LIST_NAME_SALE = "lsle";
        public const string LIST_NAME_SALE_BOUND_TO_TAVOLI = "lslb";

        public const int SALA_ATTIVA_BUTTON_KEY = 98;
        public const int TAVOLO_ATTIVO_BUTTON_KEY = 99;

        private RalvaRioSalaSelectorBinding? _lazyBindSalaSelectorListToTavoloSelectorList;

        /// <summary>
        /// Read from the settings on first access and cached per instance. With the TavoliGrid
        /// value, choosing a room jumps to graphic table selection.
        /// </summary>
        public RalvaRioSalaSelectorBinding SalaSelectorBinding
        {
            get
            {
                if (!_lazyBindSalaSelectorListToTavoloSelectorList.HasValue)
                {
                    _lazyBindSalaSelectorListToTavoloSelectorList = GetSimpleSetting<RalvaRioSalaSelectorBinding>("SalaSelectorBinding");
                }

                return _lazyBindSalaSelectorListToTavoloSelectorList.Value;
            }
        }
    }
}
