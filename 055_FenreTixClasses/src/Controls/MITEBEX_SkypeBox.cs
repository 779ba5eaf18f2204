using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    ///     The Skype IM connector.
    /// </summary>
    [ToolboxData("<{0}:MITEBEX_SkypeBox runat=server/>")]
    public sealed class MITEBEX_SkypeBox : MITEBEX_IMConnector
    {
        /// <summary>
        ///     MITEBEX_SkypeBox constructor method.
        /// </summary>
        public MITEBEX_SkypeBox()
            : base()
        {
            ImageUrlLandCall = string.Empty;
            ImageUrlSendFile = string.Empty;
            TextLandCall = "Call by phone";
            TextSendFile = "Send file";
            EnableLandCall = true;
            EnableSendFile = true;
        }

        /// <summary>
        ///     The StatusImageUrl property.
        /// </summary>
        [Category ("Misc")]
        [Browsable(true)]
        public override string StatusImageUrl
        {
            get
            {
                return
                    "http://mystatus.skype.com/smallicon/" +
                    UserName;
            }
        }

        /// <summary>
        ///     The IMVoiceString property.
        /// </summary>
        [Category("Misc")]
        [Browsable(true)]
        public override string IMVoiceString
        {
            get
            {
                return
                    "skype:" +
                    UserName +
                    "?call";
            }
        }

        /// <summary>
        ///     The IMChatString property.
        /// </summary>
        [Category("Misc")]
        [Browsable(true)]
        public override string IMChatString
        {
            get
            {
                return
                    "skype:" +
                    UserName +
                    "?chat";
            }
        }

        /// <summary>
        ///     The IMAddContactString property.
        /// </summary>
        [Category("Misc")]
        [Browsable(true)]
        public override string IMAddContactString
        {
            get
            {
                return
                    "skype:" +
                    UserName +
                    "?add";
            }
        }

        /// <summary>
        ///     The IMLandCallString property.
        /// </summary>
        [Category("Misc")]
        [Browsable(true)]
        public string IMLandCallString
        {
            get
            {
                return
                    "skype:" +
                    LandPhone +
                    "?call";
            }
        }

        /// <summary>
        ///     Gets or sets a boolean value indicating whether the Land call function should be
        ///     enabled.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(true)]
        [Localizable(false)]
        [Bindable(true)]
        [Browsable(true)]
        public bool EnableLandCall
        {
            get;
            set;
        }

        /// <summary>
        ///     Gets or sets a text that should be shown as part of the Land call link.
        /// </summary>
        [Category ("Appearance")]
        [DefaultValue("")]
        [Localizable(false)]
        [Bindable(true)]
        [Browsable(true)]
        public string TextLandCall
        {
            get;
            set;
        }

        /// <summary>
        ///     Gets or sets the ImageUrlLandCall of the CallForAction image.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(false)]
        [UrlProperty("*.gif")]
        [Bindable(true)]
        [Browsable(true)]
        public string ImageUrlLandCall
        {
            get;
            set;
        }

        /// <summary>
        ///     Gets the IM LandPhone property.
        /// </summary>
        public string LandPhone
        {
            get;
            set;
        }

        /// <summary>
        ///     The IMSendFileString property.
        /// </summary>
        [Category("Misc")]
        [Browsable(true)]
        public string IMSendFileString
        {
            get
            {
                return
                    "skype:" +
                    UserName +
                    "?sendfile";
            }
        }

        /// <summary>
        ///     Gets or sets a boolean value indicating whether the Send file function should be
        ///     enabled.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(true)]
        [Localizable(false)]
        [Bindable(true)]
        [Browsable(true)]
        public bool EnableSendFile
        {
            get;
            set;
        }

        /// <summary>
        ///     Gets or sets a text that should be shown as part of the send file link.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(false)]
        [Bindable(true)]
        [Browsable(true)]
        public string TextSendFile
        {
            get;
            set;
        }

        /// <summary>
        ///     Gets or sets the ImageUrlSendFile of the ReadMore image.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(false)]
        [UrlProperty("*.gif")]
        [Bindable(true)]
        [Browsable(true)]
        public string ImageUrlSendFile
        {
            get;
            set;
        }

        /// <summary>
        ///     Saves any state that was modified after the <see cref="M:TrackViewState"/>
        ///     method was invoked.
        /// </summary>
        /// <returns>
        ///     An object that reflects the modified state for this control.
        /// </returns>
        protected override object SaveViewState()
        {
            object[] state = new object[]
            {
                base.SaveViewState(),
                EnableLandCall,
                EnableSendFile,
                TextLandCall,
                TextSendFile,
                LandPhone,                
                ImageUrlLandCall,                
                ImageUrlSendFile
            };

            return state;
        }

        /// <summary>
        ///     Loads and restores properties for this control to its properties in the state
        ///     passed in.
        /// </summary>
        /// <param name="savedState">
        ///     The saved state object collection to reaload the object from.
        /// </param>
        protected override void LoadViewState(object savedState)
        {
            int i = 0;
            object[] state = (object[])savedState;
            base.LoadViewState(state[i++]);
            EnableLandCall = (bool)state[i++];
            EnableSendFile = (bool)state[i++];         
            TextLandCall = (string)state[i++];
            TextSendFile = (string)state[i++];
            LandPhone = (string)state[i++];
            ImageUrlLandCall = (string)state[i++];
            ImageUrlSendFile = (string)state[i++];
        }

        /// <summary>
        ///     Renders the box title to a given output.
        /// </summary>
        /// <param name="output">
        ///     The output to which the title will be rendered.
        /// </param>
        protected override void RenderTitle(
            HtmlTextWriter output)
        {
            if (!TitleHasContent && this.DesignMode)
            {
                output.Write(DesignModeTitleContent);
            }
            else
            {
                RenderItem(
                    output,
                    StatusImageUrl,
                    null,
                    "&nbsp;&nbsp;" +
                    Title);
            }
        }

        /// <summary>
        ///     Renders the box items to a given output.
        /// </summary>
        /// <param name="output">
        ///     The output to which the items will be rendered.
        /// </param>
        protected override void RenderItems(
            HtmlTextWriter output)
        {
            base.RenderItems(output);

            if (EnableSendFile)
            {
                RenderItem(
                    output,
                    ImageUrlSendFile,
                    IMSendFileString,
                    TextSendFile);
            }

            if (EnableLandCall)
            {
                RenderItem(
                    output,
                    ImageUrlLandCall,
                    IMLandCallString,
                    TextLandCall);
            }
        }
    }
}
