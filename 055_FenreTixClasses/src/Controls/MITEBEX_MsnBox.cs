/*
 * Specializes the instant-messaging connector for msnim: links, building the voice, chat,
 * add-contact and video URIs by appending UserName to a fixed prefix. The base renders its items
 * first, and this class adds a video item after them when EnableVideo is set; the three video
 * settings join the base view state.
 */
namespace FenreTix.Classes.Controls
{
    using System.ComponentModel;
    using System.Web;
    using System.Web.UI;
    using System.Web.UI.WebControls;

    [ToolboxData("<{0}:MITEBEX_MsnBox runat=server/>")]
    public sealed class MITEBEX_MsnBox: MITEBEX_IMConnector
    {
        public MITEBEX_MsnBox()
        {
            // The defaults are no video image, the caption "Video call", and video shown.
            ImageUrlVideo = string.Empty;
            TextVideo = "Video call";
            EnableVideo = true;
        }

        public override string StatusImageUrl
        {
            get
            {
                // No status image is offered, so the property always yields an empty string.
                return string.Empty;
            }
        }

        [Category("Misc"), Browsable(true)]
        public override string IMVoiceString
        {
            get
            {
                // UserName is appended as is, so UserName "user1" gives msnim:voice?contact=user1.
                return @"msnim:voice?contact=" + UserName;
            }                
        }

        [Category("Misc"), Browsable(true)]
        public override string IMChatString
        {
            get
            {
                return @"msnim:chat?contact=" + UserName;
            }
        }

        [Category("Misc"), Browsable(true)]
        public string IMVideoString
        {
            get { return @"msnim:video?contact=" + UserName; }
        }

        [Category("Misc"), Browsable(true)]
        public override string IMAddContactString
        {
            get { return @"msnim:add?contact=" + UserName; }
        }

        [Bindable(true), Category("Appearance"), DefaultValue(true), Localizable(false), Browsable(true)]
        public bool EnableVideo
        { get; set; }

        [Bindable(true), Category("Appearance"), DefaultValue(""), Localizable(false), Browsable(true)]
        public string TextVideo
        { get; set; }

        [Bindable(true), Category("Appearance"), DefaultValue(""), Localizable(false), Browsable(true)]
        [UrlProperty("*.gif")]
        public string ImageUrlVideo
        { get; set; }

        protected override object SaveViewState()
        {
            // The slot order base, EnableVideo, TextVideo, ImageUrlVideo must match the reads in
            // LoadViewState; EnableVideo is unboxed as bool, so that slot must hold one.
            object[] obj = 
            { 
                base.SaveViewState(), 
                EnableVideo,
                TextVideo,
                ImageUrlVideo
            };
            return obj;
        }

        protected override void LoadViewState(object savedState)
        {
            int i = 0;
            object[] o = (object[]) savedState;

            base.LoadViewState(o[i++]);

            EnableVideo = (bool) o[i++];
            TextVideo = (string) o[i++];
            ImageUrlVideo = (string) o[i++];
        }

        protected override void RenderItems(HtmlTextWriter output)
        {
            base.RenderItems(output);
            // The video item is added after all base items, using the same RenderItem helper with
            // image, link and caption.
            if (EnableVideo)
            {
                RenderItem(output, ImageUrlVideo, IMVideoString, TextVideo);
            }
        }
    }
}
