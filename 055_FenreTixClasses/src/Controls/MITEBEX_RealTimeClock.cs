/*
 * Renders an empty div with a fixed id as the box body and registers client script for this
 * control during pre-render. The div has no server-side content. In the designer the body shows
 * DesignModeBodyContent instead.
 */
using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// RealTimeClock
    /// </summary>
    [DefaultProperty("UserID"), ToolboxData("<{0}:MITEBEX_RealTimeClock runat=server></{0}:MITEBEX_RealTimeClock>")]
    public class MITEBEX_RealTimeClock : MITEBEX_BaseBoxedWebControl
    {
        /// <summary>
        /// Renders routines to create content
        /// </summary>
        protected override void RenderBody(HtmlTextWriter output)
        {
            if (DesignMode)
            {
                // The designer gets placeholder content, and no div is written.
                output.Write(DesignModeBodyContent);
                return;
            }

            //write container's class if specified
            if (!String.IsNullOrEmpty(ContainerCssClass))
            {
                output.AddAttribute(HtmlTextWriterAttribute.Class, ContainerCssClass);
            }

            // The id is fixed and not derived from ClientID, so two clocks on one page produce two
            // elements with the same id.
            output.AddAttribute(HtmlTextWriterAttribute.Id, "njcrtc");
            output.RenderBeginTag(HtmlTextWriterTag.Div);
            output.RenderEndTag();
        }

        /// <summary>
        /// Renders routines to create content
        /// </summary>
        [Bindable(false), Category("Appearance"), Localizable(false), Browsable(true)]
        public override bool BodyHasContent
        {
            get 
            {
                return true;
            }
        }

        /// <summary>
        /// Renders routines to create content.
        /// </summary>
        /// <param name="e">Event arg</param>
        protected override void OnPreRender(EventArgs e)
        {
            // Registration happens before the base pre-render and passes this control, a resource
            // name and true to the shared script utility.
            MITEBEX_UtilsWebControlsClientScript.RegisterControlClientScript(this, "FenbeLix.FenreTix.Resources.JS", true);

            base.OnPreRender(e);
        }
    }
}
