using System;
using System.ComponentModel;
using System.Web.UI;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// FlashBox
    /// </summary>
    [DefaultProperty("Title"), ToolboxData("<{0}:MITEBEX_FlashBox runat=server></{0}:MITEBEX_FlashBox>")]
    public class MITEBEX_FlashBox : MITEBEX_BaseBoxedWebControl
    {
        private MITEBEX_FlashMovie _flash;
        
        /// <summary>
        /// Movie Name
        /// </summary>
        [Browsable(true), DefaultValue(""), Bindable(true), Localizable(true), Category("Misc")]
        public string MovieName
        {
            get
            {
                EnsureChildControls();
                return _flash.MovieName;
            }
            set
            {
                EnsureChildControls();
                _flash.MovieName = value;
            }
        }

        /// <summary>
        /// Renders routines to create content
        /// </summary>
        [Category("Appearance"), Browsable(true), Bindable(false), Localizable(false)]
        public override bool BodyHasContent
        {
            get 
            {
                return true;
            }
        }

        /// <summary>
        /// Creates the child controls.
        /// </summary>
        protected override void CreateChildControls()
        {
            _flash = new MITEBEX_FlashMovie();

            //Set ID attribute
            _flash.ID = "njcswf";
            
            //Adding the flash movie control to the 
            //Control Collection of this control
            this.Controls.Add(_flash);

            base.CreateChildControls();
        }

        /// <summary>
        /// Renders routines to create content
        /// </summary>
        /// <param name="output">Output writer</param>
        protected override void RenderBody(HtmlTextWriter output)
        {
            //write container's class if specified
            if (!String.IsNullOrEmpty(ContainerCssClass))
            {
                output.AddAttribute(HtmlTextWriterAttribute.Class, ContainerCssClass);
            }

            output.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_njcfbc");
            output.RenderBeginTag(HtmlTextWriterTag.Div);

            //Render only when a movie is set
            if (MITEBEX_Utils.HasReadableContent(_flash.MovieName))
                _flash.RenderControl(output);

            output.RenderEndTag();
        }

        /// <summary>
        /// Recrates control state
        /// </summary>
        protected override void RecreateChildControls()
        {
            EnsureChildControls();
        }
    }
}
