/*
 * Wraps a MITEBEX_RSSViewer in the boxed base control so the feed appears inside the box body.
 * Each feed property forwards to the child viewer and calls EnsureChildControls first, so the
 * child exists even when markup sets a property before child creation. The values are then kept in
 * the viewer's own view state. The body draws the viewer only when Url has readable content, and
 * it passes the container CSS class on as the viewer's class.
 */
using System.ComponentModel;
using System.Web.UI;

using FenreTix.Classes.Utils;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// Summary description for MITEBEX_RSSViewerBox
    /// </summary>
    [DefaultProperty("Url"), ToolboxData("<{0}:MITEBEX_RSSViewerBox runat=server></{0}:MITEBEX_RSSViewerBox>")]
    public class MITEBEX_RSSViewerBox : MITEBEX_BaseBoxedWebControl, MITEBEX_IRSSViewer, MITEBEX_IHasUrl
    {
        /// <summary>
        /// Created in CreateChildControls; every accessor reaches it through EnsureChildControls.
        /// </summary>
        private MITEBEX_RSSViewer _viewer;

        /// <summary>
        /// PageSize
        /// </summary>
        [Bindable(true), Category("Misc"), DefaultValue(""), Localizable(false), Browsable(true)]
        public int PageSize
        {
            get 
            { 
                // Creating the child first means an early read or write goes to the real viewer
                // instead of failing on a null field.
                EnsureChildControls();
                return _viewer.PageSize;
            }
            set 
            { 
                EnsureChildControls();
                _viewer.PageSize = value;
            }
        }

        /// <summary>
        /// RowCssClass
        /// </summary>
        [Category("Misc"), Bindable(true), DefaultValue(""), Localizable(false), Browsable(true)]
        public string RowCssClass
        {
            get
            {
                EnsureChildControls();
                return _viewer.RowCssClass;
            }
            set
            {
                EnsureChildControls();
                _viewer.RowCssClass = value;
            }
        }

        /// <summary>
        /// SortItems
        /// </summary>
        [Browsable(true), Bindable(true), Category("Misc"), DefaultValue(""), Localizable(false)]
        public bool SortItems
        {
            get
            {
                EnsureChildControls();
                return _viewer.SortItems;
            }
            set
            {
                EnsureChildControls();
                _viewer.SortItems = value;
            }
        }

        /// <summary>
        /// ChannelIndex
        /// </summary>
        [Category("Misc"), Bindable(true), Browsable(true), DefaultValue(""), Localizable(false)]
        public int ChannelIndex
        {
            get
            {
                EnsureChildControls();
                return _viewer.ChannelIndex;
            }
            set
            {
                EnsureChildControls();
                _viewer.ChannelIndex = value;
            }
        }

        /// <summary>
        /// ShowTitleColumn
        /// </summary>
        [Bindable(true), Browsable(true), Category("Misc"), DefaultValue(""), Localizable(false)]
        public bool ShowTitleColumn
        {
            get
            {
                EnsureChildControls();
                return _viewer.ShowTitleColumn;
            }
            set
            {
                EnsureChildControls();
                _viewer.ShowTitleColumn = value;
            }
        }

        /// <summary>
        /// ShowDescriptionColumn
        /// </summary>
        [Category("Misc"), Localizable(false), Browsable(true), Bindable(true), DefaultValue("")]
        public bool ShowDescriptionColumn
        {
            get
            {
                EnsureChildControls();
                return _viewer.ShowDescriptionColumn;
            }
            set
            {
                EnsureChildControls();
                _viewer.ShowDescriptionColumn = value;
            }
        }

        /// <summary>
        /// ShowDateColumn
        /// </summary>
        [Category("Misc"), Localizable(false), Bindable(true), DefaultValue(""), Browsable(true)]
        public bool ShowDateColumn
        {
            get
            {
                EnsureChildControls();
                return _viewer.ShowDateColumn;
            }
            set
            {
                EnsureChildControls();
                _viewer.ShowDateColumn = value;
            }
        }

        /// <summary>
        /// Url
        /// </summary>
        [Browsable(true), DefaultValue(""), Bindable(true), Category("Misc"), Localizable(true)]
        public string Url
        {
            get
            {
                EnsureChildControls();
                return _viewer.Url;
            }
            set
            {
                EnsureChildControls();
                _viewer.Url = value;
            }
        }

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
        /// Enabled is passed to the viewer because the viewer writes nothing at all while it is
        /// disabled.
        /// </summary>
        public override bool Enabled
        {
            get
            {
                // The getter reads only this control's own value; the viewer's value can differ if
                // it is set on the viewer directly.
                return base.Enabled;
            }
            set
            {
                EnsureChildControls();
                // The viewer is updated before the base, so both hold the same value after every
                // set made through this property.
                _viewer.Enabled = value;
                base.Enabled = value;
            }
        }

        /// <summary>
        /// Creates the child controls.
        /// </summary>
        protected override void CreateChildControls()
        {
            // The viewer's ClientID comes from this fixed ID within this control's naming scope.
            _viewer = new MITEBEX_RSSViewer();

            //Set ID attribute
            _viewer.ID = "njciernalerssviewer";

            
            //Adding the RSS viewer Control to the 
            //Control Collection of this control
            this.Controls.Add(_viewer);

            base.CreateChildControls();
        }

        /// <summary>
        /// Renders routines to create content
        /// </summary>
        /// <param name="output">Output writer</param>
        protected override void RenderBody(HtmlTextWriter output)
        {
            //Render only when a url is set
            if (MITEBEX_Utils.HasReadableContent(_viewer.Url))
            {
                // The container class overwrites the viewer's CssClass on each render, and the
                // viewer then copies it onto its grid.
                _viewer.CssClass = ContainerCssClass;
                _viewer.RenderControl(output);
            }
        }

        /// <summary>
        /// Recrates control state
        /// </summary>
        protected override void RecreateChildControls()
        {
            // This only makes sure the child exists and never rebuilds it, so the current viewer
            // and its settings are kept.
            EnsureChildControls();
        }
    }
}
