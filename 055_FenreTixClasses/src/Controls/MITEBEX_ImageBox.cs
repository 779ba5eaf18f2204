using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// ImageBox
    /// </summary>
    [DefaultProperty("Title"), ToolboxData("<{0}:MITEBEX_ImageBox runat=server></{0}:MITEBEX_ImageBox>")]
    public class MITEBEX_ImageBox : MITEBEX_BaseBoxedWebControl
    {
        private Image _img;
        
        /// <summary>
        /// Renders routines to create content
        /// </summary>
        [Bindable(false), Localizable(false), Browsable(true), Category("Appearance")]
        public override bool BodyHasContent
        {
            get 
            {
                return true;
            }
        }

        /// <summary>
        /// Image Url
        /// </summary>
        [Category("Misc"), Bindable(true), Localizable(true), Browsable(true), DefaultValue("")]
        public string ImageUrl
        {
            get
            {
                EnsureChildControls();
                return _img.ImageUrl;
            }
            set
            {
                EnsureChildControls();
                _img.ImageUrl = value;
            }
        }
        
        /// <summary>
        /// Alternate Text
        /// </summary>
        [Category("Misc"), DefaultValue(""), Localizable(true), Browsable(true), Bindable(true)]
        public string ImageAlt
        {
            get
            {
                EnsureChildControls();
                return _img.AlternateText;
            }
            set
            {
                EnsureChildControls();
                _img.AlternateText = value;
            }
        }

        /// <summary>
        /// Creates the child controls.
        /// </summary>
        protected override void CreateChildControls()
        {
            _img = new Image();

            //Set ID attribute
            _img.ID = "njcimg";

            
            //Adding the Image Control to the 
            //Control Collection of this control
            this.Controls.Add(_img);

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

            //Render only when an image is set
            if (MITEBEX_Utils.HasReadableContent(_img.ImageUrl))
                _img.RenderControl(output);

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
