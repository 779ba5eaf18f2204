/*
 * Shared base for the main-screen commands. It holds the icon names and options key code used to
 * build the header and footer. It also holds two static macro holders that the load command
 * records into and the show command replays. Two settings are read once through GetSimpleSetting
 * and cached in nullable fields.
 */
using System.ComponentModel;

using log4net;

using zennoLia;

using Due.Globalization;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.Main
{
    public abstract class RalvaRioMainBase : RalvaRioCommandBase
    {
        protected const string HEADER_ICON = "head";
        protected const string FOOTER_ICON = "foot";

        protected const int BUTTON_OPTIONS_KEY = 109;
        
        /// <summary>
        /// Static, so every instance and device shares one header holder and one footer holder;
        /// each load rewrites them and each show runs them.
        /// </summary>
        protected static readonly Due_OrderManMacroOwner _renderHeaderMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _renderFooterMacro = new Due_OrderManMacroOwner();

        /// <summary>
        /// Null means the setting has not been read yet; after the first get the value is reused
        /// and later setting changes are not seen.
        /// </summary>
        private bool? _useTurnoDefaultPietanze = null;

        [Description("Attiva la gestione automatica del turno pietanza")]
        protected bool UseTurnoDefaultPietanze
        {
            get
            {
                if (!_useTurnoDefaultPietanze.HasValue)
                {
                    _useTurnoDefaultPietanze = GetSimpleSetting<bool>("UseTurnoDefaultPietanze");                    
                }
                    
                return _useTurnoDefaultPietanze.Value;
            }
        }

        private bool? _useTurni = null;

        [Description("Attiva la gestione dei turni")]
        protected bool UseTurni
        {
            get
            {
                if (!_useTurni.HasValue)
                {
                    _useTurni = GetSimpleSetting<bool>("UseTurni");
                }

                return _useTurni.Value;
            }
        }

        protected RalvaRioMainBase()
        {            
        }
    }
}
