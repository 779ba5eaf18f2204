using System;
using System.Web.UI.WebControls;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// Tells an adapter whether it renders the control it adapts: it does unless the control's
    /// attribute AdapterEnabled says false.
    /// </summary>
    public class MITEBEX_WebControlAdapterExtender
    {
        private readonly WebControl _adaptedControl;

        public MITEBEX_WebControlAdapterExtender(WebControl adaptedControl)
        {
            _adaptedControl = adaptedControl;
        }

        public WebControl AdaptedControl
        {
            get { return _adaptedControl; }
        }

        public bool AdapterEnabled
        {
            get
            {
                if (_adaptedControl == null)
                {
                    return false;
                }
                bool enabled;
                string attr = _adaptedControl.Attributes["AdapterEnabled"];
                return String.IsNullOrEmpty(attr) || !Boolean.TryParse(attr, out enabled) || enabled;
            }
        }
    }
}
