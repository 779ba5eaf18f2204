/*
 * Renders a div that the Google Maps API script turns into a map in the browser. During pre-render
 * the control registers two scripts: the API include, with UserID appended as a key parameter when
 * it is set, and a startup script that builds a map in this control's own element. The include is
 * registered once per page for this control type, while the startup script is registered once for
 * each ClientID. UserID survives postbacks through the custom view state pair.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;

using FenreTix.Classes.Web;
using FenreTix.Classes.Utils;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Controls
{
    [ToolboxData("<{0}:MITEBEX_GoogleMapsConnector runat=server></{0}:MITEBEX_GoogleMapsConnector>")]
    public class MITEBEX_GoogleMapsConnector : MITEBEX_BaseWebControl, MITEBEX_IHasUserID
    {
        private string _userID = String.Empty;

        [DefaultValue(""), Browsable(true), Bindable(true), Category("Misc"), Localizable(true)]
        public string UserID
        {
            get { return _userID; }
            set { _userID = MITEBEX_Utils.SafeCastToString(value); }
        }

        /// <summary>
        /// WebControl writes ClientID as this div's id when ID is set, and the startup script finds
        /// the map element by that id.
        /// </summary>
        protected override HtmlTextWriterTag TagKey
        {
            get
            {
                return HtmlTextWriterTag.Div;
            }
        }

        /// <summary>
        /// Slot 0 holds the base state and slot 1 holds the user ID, and LoadViewState must read
        /// them back in the same order.
        /// </summary>
        protected override object SaveViewState()
        {
            object[] args = new object[]{
                    base.SaveViewState()
                , _userID
            };

            return args;
        }

        protected override void LoadViewState(object savedState)
        {
            // Expects the two-slot array made by SaveViewState and walks it with a running index
            // in the order it was saved.
            object[] args = (object[]) savedState;

            int index = 0;
            base.LoadViewState(args[index++]);
            _userID = (String)args[index++];
        }

        /// <summary>
        /// OnPreRender
        /// </summary>
        /// <param name="e">argument</param>
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            // The include is registered before the startup script, and ASP.NET emits includes near
            // the top of the form and startup scripts at its end, so GMap2 is defined by the time
            // the map code runs.
            CreateIncludeScript();
            CreateStartupScript();
        }

        private void CreateIncludeScript()
        {
            try
            {
                string includeUrl;
                // With an empty UserID the URL carries no key parameter at all.
                if (String.IsNullOrEmpty(UserID))
                {
                    includeUrl = "http://maps.google.com/maps?file=api&v=2";
                }
                else
                {
                    includeUrl = "http://maps.google.com/maps?file=api&v=2&key=" + UserID;
                }

                // The key depends only on the type name, so with several connectors on one page
                // only the first one's URL, and its key, is registered.
                string SCRIPT_KEY = this.GetType().Name + "_IncludeScript";
                if (!this.Page.ClientScript.IsClientScriptIncludeRegistered(this.GetType(), SCRIPT_KEY))
                {
                    this.Page.ClientScript.RegisterClientScriptInclude(this.GetType(), SCRIPT_KEY, includeUrl);
                }
            }
            catch (Exception ex)
            {
                // Errors are swallowed and written to the server console, not to the page.
                System.Console.Write("<!-- MITEBEX:" + ex.Message + "-->");
            }
        }

        protected void CreateStartupScript()
        {
            try
            {
                // Declares a function named load_ plus ClientID and calls it at once. The function
                // checks browser support, creates a GMap2 on this control's element and centres it
                // on fixed coordinates and zoom; any script error is shown in window.status.
                string vscriptFunction = "function load_" + this.ClientID + "() {try{if (GBrowserIsCompatible()) {var map = new GMap2(document.getElementById('" + this.ClientID + "'));map.setCenter(new GLatLng(37.4419, -122.1419), 13);}}catch(ecc0){window.status=ecc0.message;}}\r\nload_" + this.ClientID + "();";
                // The key includes ClientID, so each connector instance gets its own startup
                // script.
                string SCRIPT_KEY = this.GetType().Name + "_StartupScript_" + this.ClientID;
                if (!this.Page.ClientScript.IsStartupScriptRegistered(this.GetType(), SCRIPT_KEY))
                {
                    // The final true makes the framework wrap the code in script tags.
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(), SCRIPT_KEY, vscriptFunction, true);
                }
            }
            catch (Exception ex)
            {
                System.Console.Write("<!-- MITEBEX:" + ex.Message + "-->");
            }
        }

        /// <summary>
        /// RenderControl
        /// </summary>
        /// <param name="writer">HtmlTextWriter</param>
        public override void RenderControl(HtmlTextWriter writer)
        {
            // In the designer, the ClientID is written in an extra div before the normal render,
            // so the control is visible there.
            if (this.DesignMode)
            {
                writer.RenderBeginTag(HtmlTextWriterTag.Div);
                writer.Write(ClientID);
                writer.RenderEndTag();
            }
            
            base.RenderControl(writer);
        }
    }
}
