/*
 * Renders a map in an iframe whose source is MapUrl and can add a link under it that opens
 * MapDetailsUrl in a new window. In design mode only the base control's design-time content is
 * written. The properties are auto-properties, so SaveViewState and LoadViewState persist them by
 * hand in one fixed slot order. The constructor sets each string property to empty so that none of
 * them start as null.
 */
using System.Security.Permissions;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// GoogleMaps insert box. It requires the GoogleMaps url
    /// </summary>
    [System.Web.UI.ToolboxData("<{0}:MITEBEX_GoogleMapsBox runat=server></{0}:MITEBEX_GoogleMapsBox>")]
    public class MITEBEX_GoogleMapsBox : MITEBEX_BaseBoxedWebControl
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="MITEBEX_GoogleMapsBox"/> class.
        /// </summary>
		public MITEBEX_GoogleMapsBox()
		{
            // MapWidth and MapHeight are not set here and stay as empty Unit values, which render
            // as empty width and height attributes.
            MapDetailsUrl = string.Empty;
            MapDetailsText = string.Empty;
            MapUrl=string.Empty;
            MapCssClass=string.Empty;
            DetailsAnchorCssClass=string.Empty;
		}

        #region BaseBoxedWebControl Members
        [Browsable(true)]
        [Bindable(false)]
        [Category("Appearance")]
        [Localizable(false)]
        public override bool BodyHasContent
        {
            // Returns true unconditionally, even when no map URL is set and RenderBody writes
            // nothing.
            get { return true; }
        }
        #endregion

        /// <summary>
        /// Gets or sets the Url of the map details page.
        /// </summary>
        [Browsable(true)]
        [Bindable(true)]
        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(false)]
        public string MapDetailsUrl
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the text of the anchor that shows the map details.
        /// </summary>
        [Browsable(true)]
        [Bindable(true)]
        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(true)]
        public string MapDetailsText
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the Url of the map loaded in the iframe.
        /// </summary>
        [Browsable(true)]
        [Bindable(true)]
        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(false)]
        public string MapUrl
        {
            get;
            set;
        }


        /// <summary>
        /// Gets or sets the width of the iframe that loads the map.
        /// </summary>
        [Browsable(true)]
        [Bindable(true)]
        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(false)]
        public Unit MapWidth
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the Height of the iframe that loads the map.
        /// </summary>
        [Browsable(true)]
        [Bindable(true)]
        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(false)]
        public Unit MapHeight
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the CSS class of the anchor that shows the map details.
        /// </summary>
        [Browsable(true)]
        [Bindable(true)]
        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(false)]
        [Themeable(true)]
        public string DetailsAnchorCssClass
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the CssClass of the iframe that loads the map.
        /// </summary>
        [Browsable(true)]
        [Bindable(true)]
        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(false)]
        [Themeable(true)]
        public string MapCssClass
        {
            get;
            set;
        }


   
        /// <summary>
        /// Outside design mode nothing is written unless MapUrl has readable content; the details
        /// link also requires both MapDetailsText and MapDetailsUrl to have readable content.
        /// </summary>
        protected override void RenderBody(HtmlTextWriter output)
		{
			if (this.DesignMode)
            {
                output.Write(DesignModeBodyContent);
            } 
			else
			{
                if (Utils.MITEBEX_Utils.HasReadableContent(MapUrl))
                {
                    // Every attribute added here is held by the writer and applied when
                    // RenderBeginTag opens the iframe, so all of them must be added before that
                    // call.
                    output.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_iframe");
                    output.AddAttribute(HtmlTextWriterAttribute.Width, this.MapWidth.ToString());
                    output.AddAttribute(HtmlTextWriterAttribute.Height, this.MapHeight.ToString());
                    // Border, scrolling and margins are fixed values that cannot be set through
                    // properties.
                    output.AddAttribute("frameborder", "0");
                    output.AddAttribute("scrolling", "0");
                    output.AddAttribute("marginheight", "0");
                    output.AddAttribute("marginwidth", "0");
                    output.AddAttribute(HtmlTextWriterAttribute.Src, MapUrl);
                    // The class attribute is omitted when MapCssClass has no readable content.
                    if (MITEBEX_Utils.HasReadableContent(MapCssClass))
                    {
                        output.AddAttribute(HtmlTextWriterAttribute.Class, MapCssClass);
                    }
                    
                    // The iframe is written with no inner content.
                    output.RenderBeginTag(HtmlTextWriterTag.Iframe);
                    output.RenderEndTag();

                    // Details
                    if (MITEBEX_Utils.HasReadableContent(MapDetailsText)
                        && MITEBEX_Utils.HasReadableContent(MapDetailsUrl))
                    {
                        // A line break puts the details link below the iframe.
                        output.WriteBreak();
                        output.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_detailsAnchor");
                        output.AddAttribute(HtmlTextWriterAttribute.Href, MapDetailsUrl);
                        // Target "_blank" makes the browser open the details page in a new window
                        // or tab.
                        output.AddAttribute(HtmlTextWriterAttribute.Target,"_blank");
                        if (MITEBEX_Utils.HasReadableContent(DetailsAnchorCssClass))
                        {
                            output.AddAttribute(HtmlTextWriterAttribute.Class, DetailsAnchorCssClass);
                        }
                        output.RenderBeginTag(HtmlTextWriterTag.A);
                        // The link text is HTML-encoded, so markup in MapDetailsText is shown as
                        // text.
                        output.WriteEncodedText(MapDetailsText);
                        output.RenderEndTag();
                    }
                    
                }
			}
		}

        protected override object SaveViewState()
        {
            // Slot order is base state, details text, details URL, map URL, width, height, anchor
            // CSS class, map CSS class; LoadViewState reads the same eight slots in this order.
            object[] state = {
                    base.SaveViewState(),
                    MapDetailsText,
                    MapDetailsUrl,
                    MapUrl,
                    MapWidth,
                    MapHeight,
                    DetailsAnchorCssClass,
                    MapCssClass
                };
            return state;
        }

        protected override void LoadViewState(object savedState)
        {
            object[] state = (object[])savedState;
            int ix = 0;
            base.LoadViewState(state[ix++]);
            MapDetailsText = (string)state[ix++];
            MapDetailsUrl = (string)state[ix++];
            MapUrl = (string)state[ix++];
            // Width and height are stored as boxed Unit values and must be unboxed as Unit.
            MapWidth = (Unit)state[ix++];
            MapHeight = (Unit)state[ix++];
            DetailsAnchorCssClass = (string)state[ix++];
            MapCssClass = (string)state[ix++];
        }
    }
}
