using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    ///     The ToolBox class. A boxed web control that contains other Web controls inside.
    /// </summary>
    [ParseChildren(false)]
    [PersistChildren(true)]
    [ToolboxData("<{0}:MITEBEX_ToolBox runat=\"server\"> </{0}:MITEBEX_ToolBox>")]
    public class MITEBEX_ToolBox : MITEBEX_BaseBoxedWebControl
    {
        /// <summary>
        ///     Gets a boolean value that exposes if the body has content.
        /// </summary>
        [Bindable(false)]
        [Localizable(false)]
        [Category("Appearance")]
        [Browsable(true)]
        public override bool BodyHasContent
        {
            get { return true; }
        }

        /// <summary>
        ///     Renders the box body to a given output.
        /// </summary>
        /// <param name="output">
        ///     The output to which the body will be rendered.
        /// </param>
        protected override void RenderBody(
            HtmlTextWriter output)
        {
            foreach (Control toolBoxControl in Controls)
            {
                toolBoxControl.RenderControl(output);
            }
        }
    }
}
