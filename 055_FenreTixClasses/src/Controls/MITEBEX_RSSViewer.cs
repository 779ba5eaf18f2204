/*
 * Shows the items of an RSS feed in a GridView. At render the feed becomes a DataSet, either from
 * the RSS service found through the service subsystem or by reading Url directly with an inferred
 * schema. Its "item" table is bound to the grid, and the matching "channel" row supplies header
 * text. The Show flags decide which columns are added; the title column uses a nested template
 * that builds one hyperlink per row. All settings persist across postbacks in a positional view
 * state array.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.Data;
using System.Xml;
using log4net;

using FenreTix.Classes.Web;
using FenreTix.Classes.RSS;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.DesignPatterns.Provider;

namespace FenreTix.Classes.Controls
{
    [ToolboxData("<{0}:MITEBEX_RSSViewer runat=server></{0}:MITEBEX_RSSViewer>"), DefaultProperty("Url")]
    public class MITEBEX_RSSViewer : MITEBEX_BaseWebControl, MITEBEX_IRSSViewer, MITEBEX_IHasUrl
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_RSSViewer));

        private string _url = String.Empty;
        private string _rowCssClass = String.Empty;
        /// <summary>
        /// The defaults show ten items per page and use the first channel row, index 0.
        /// </summary>
        private int _pageSize = 10;
        private int _channelIndex = 0;
        private bool _sortItems = true;
        private bool _showDateColumn = false;
        private bool _showTitleColumn = true;
        private bool _showDescriptionColumn = false;
        private GridView _gridView;
        private bool _usesInternalProvider = true;

        /// <summary>
        /// Caches the service after the first successful lookup through RSSService.
        /// </summary>
        private MITEBEX_RSSService _LazyRSSService;

        /// <summary>
        /// UsesInternalProvider
        /// </summary>
        [Localizable(false), Themeable(false), Browsable(true), DefaultValue(true), Bindable(true), Category("Misc")]
        public bool UsesInternalProvider
        {
            get { return _usesInternalProvider; }
            set { _usesInternalProvider = value; }
        }
        
        /// <summary>
        /// RowCssClass
        /// </summary>
        [Category("Misc"), Localizable(false), Browsable(true), DefaultValue(""), Themeable(false), Bindable(true)]
        public string RowCssClass
        {
            get { return _rowCssClass; }
            set { _rowCssClass = value; }
        }

        /// <summary>
        /// RSSService
        /// </summary>
        [Category("Misc"), Localizable(false), Browsable(true), Themeable(false), Bindable(true), DefaultValue(true)]
        public MITEBEX_RSSService RSSService
        {
            get
            {
                // The lookup runs only while nothing is cached and the flag is set. A null result
                // leaves the field null, so the lookup is tried again on the next access.
                if (_LazyRSSService == null && UsesInternalProvider)
                {
                    MITEBEX_IService svc = MITEBEX_ServiceSubSystemHost.ServiceSubSystem;
                    // The cast assumes the subsystem object implements MITEBEX_IServiceProvider;
                    // if it does not, an InvalidCastException is thrown.
                    _LazyRSSService = ((MITEBEX_IServiceProvider)svc).FindService<MITEBEX_RSSService>();
                }
                return _LazyRSSService;
            }
        }

        /// <summary>
        /// Creates the child controls.
        /// </summary>
        protected override void CreateChildControls()
        {
            // Render uses _gridView without calling EnsureChildControls, so the grid must already
            // exist by render time; the framework's pre-render pass normally creates it.
            _gridView = new GridView();

            //Set ID attribute
            _gridView.ID = "njcrssviewer";

            //Adding the GridView Control to the 
            //Control Collection of this control
            this.Controls.Add(_gridView);

            base.CreateChildControls();
        }

        /// <summary>
        /// Renders routines to create content.
        /// </summary>
        /// <param name="writer">Html writer</param>
        protected override void Render(HtmlTextWriter writer)
        {
            try
            {
                // Size, class and borders are copied from this control onto the grid on every
                // render.
                _gridView.CssClass = CssClass;
                // When there are no rows, the grid shows a link to the feed URL instead.
                _gridView.EmptyDataText = MITEBEX_UtilsHTML.GetLink(_url, "No RSS data", null, null, null);
                _gridView.Width = Width;
                _gridView.Height = Height;
                _gridView.BorderWidth = Unit.Pixel(0);
                _gridView.BorderStyle = BorderStyle.None;

                if (_gridView.RowStyle != null)
                    _gridView.RowStyle.CssClass = RowCssClass;

                // In the designer only the type name and URL are written, and no feed is fetched.
                if (DesignMode)
                {
                    writer.Write(GetType().Name + ": " + _url);
                    return;
                }

                // A disabled viewer writes nothing at all, not even the empty grid.
                if (Enabled)
                {
                    DataSet dataSet = null;
                    // The direct read below also runs when UsesInternalProvider is true but no RSS
                    // service is found.
                    if (UsesInternalProvider && RSSService != null)
                    {
                        // The item is looked up by the URL wrapped as a string code together with
                        // the current user identity. A null item leaves dataSet null, and the grid
                        // then renders unbound.
                        MITEBEX_IItemHandler oTmpItem = RSSService.GetItem(new MITEBEX_StringCode(_url), Identity);
                        if (oTmpItem != null)
                        {
                            MITEBEX_RSSFeed oDataFeed = (MITEBEX_RSSFeed)oTmpItem.DynamicReference;
                            dataSet = oDataFeed.GetDataSet();
                        }
                    }
                    else
                    {
                        // Inferring the schema turns repeated elements such as channel and item
                        // into tables of those names, which GetDataSource and GetChannelDataRow
                        // look up.
                        dataSet = new DataSet();
                        XmlReaderSettings settings = new XmlReaderSettings();
                        settings.DtdProcessing = DtdProcessing.Parse;
                        // With no resolver, external resources referenced by the document are not
                        // fetched.
                        settings.XmlResolver = null;
                        using (XmlReader reader = XmlReader.Create(_url, settings))
                        {
                            dataSet.ReadXml(reader, XmlReadMode.InferSchema);
                        }
                    }

                    if (dataSet != null)
                    {
                        // Columns are appended in a fixed order: date, then title, then
                        // description.
                        if (_showDateColumn)
                            AddDateColumn(dataSet);

                        if (_showTitleColumn)
                            AddLinkedTitleColumn(dataSet);

                        if (_showDescriptionColumn)
                            AddDescriptionColumn(dataSet);

                        // With automatic columns off, only the columns added above appear, so
                        // clearing all three Show flags yields rows without cells. Paging is off,
                        // so every item is shown and PageSize has no effect.
                        _gridView.AutoGenerateColumns = false;
                        _gridView.AllowPaging = false;
                        _gridView.PageSize = _pageSize;
                        _gridView.AllowSorting = _sortItems;
                        // The source is the "item" table, or null when the feed produced no such
                        // table.
                        _gridView.DataSource = GetDataSource(dataSet);
                        _gridView.DataBind();                                             
                    }
                    
                    _gridView.RenderControl(writer);
                }
            }
            catch (Exception ex)
            {
                // Any failure becomes an HTML comment holding ClientID and the message; anything
                // the grid had already written stays in the output.
                writer.Write("<!-- " + ClientID + ": " + ex.Message + " -->");
            }
        }

        private void AddDateColumn(DataSet oDs)
        {
            BoundField fld = new BoundField();
            // Binds the raw pubDate text under a fixed "Date" header.
            fld.DataField = "pubDate";
            fld.HeaderText = "Date";
            _gridView.Columns.Add(fld);
        }

        private void AddDescriptionColumn(DataSet oDs)
        {
            BoundField fld = new BoundField();
            fld.DataField = "description";
            // The header is the channel's description text, or empty when there is no DataSet.
            fld.HeaderText = oDs == null ? String.Empty : GetChannelDescription(oDs);
            _gridView.Columns.Add(fld);
        }

        private void AddLinkedTitleColumn(DataSet oDs)
        {
            TemplateField fld = new TemplateField();
            // The template builds the hyperlink for each row at data binding time.
            fld.ItemTemplate = new LinkColumnTemplate();
            fld.HeaderText = GetChannelTitle(oDs);
            _gridView.Columns.Add(fld);
        }

        private static DataTable GetDataSource(DataSet oDs)
        {
            if (oDs == null)
                return null;

            return oDs.Tables["item"];
        }

        private DataRow GetChannelDataRow(DataSet oDs)
        {
            // ChannelIndex picks the row of the "channel" table. A missing table or an
            // out-of-range index throws, and both callers catch this, log it and fall back to an
            // empty header.
            return oDs.Tables["channel"].Rows[_channelIndex];
        }

        private string GetChannelDescription(DataSet oDs)
        {
            try
            {
                DataRow oTmpRow = GetChannelDataRow(oDs);
                return MITEBEX_Utils.SafeCastToString(oTmpRow["description"], "Description");
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
                return String.Empty;
            }
        }

        private string GetChannelTitle(DataSet oDs)
        {
            try
            {
                // Without a DataSet the title header is empty.
                if (oDs == null)
                    return String.Empty;

                DataRow oTmpRow = GetChannelDataRow(oDs);
                return MITEBEX_Utils.SafeCastToString(oTmpRow["title"], "Title");
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
                return String.Empty;
            }
        }

        /// <summary>
        /// Url
        /// </summary>
        [Localizable(false), Browsable(true), Bindable(true), Category("Misc"), DefaultValue("")]
        public string Url
        {
            get
            {
                return _url;
            }
            set
            {
                _url = MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        /// ShowTitleColumn
        /// </summary>
        [Browsable(true), Bindable(true), Category("Misc"), DefaultValue(""), Localizable(false)]
        public bool ShowTitleColumn
        {
            get
            {
                return _showTitleColumn;
            }
            set
            {
                _showTitleColumn = value;
            }
        }

        /// <summary>
        /// ShowDescriptionColumn
        /// </summary>
        [Category("Misc"), Bindable(true), DefaultValue(""), Localizable(false), Browsable(true)]
        public bool ShowDescriptionColumn
        {
            get
            {
                return _showDescriptionColumn;
            }
            set
            {
                _showDescriptionColumn = value;
            }
        }

        /// <summary>
        /// ShowDateColumn
        /// </summary>
        [Category("Misc"), Bindable(true), Browsable(true), DefaultValue(""), Localizable(false)]
        public bool ShowDateColumn
        {
            get
            {
                return _showDateColumn;
            }
            set
            {
                _showDateColumn = value;
            }
        }

        /// <summary>
        /// PageSize
        /// </summary>
        [Bindable(true), Browsable(true), Category("Misc"), DefaultValue(""), Localizable(false)]
        public int PageSize
        {
            get 
            { 
                return _pageSize;
            }
            set 
            { 
                _pageSize = value;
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
                return _sortItems;
            }
            set
            { 
                _sortItems = value;
            }
        }

        /// <summary>
        /// ChannelIndex
        /// </summary>
        [Browsable(true), Bindable(true), Category("Misc"), DefaultValue(""), Localizable(false)]
        public int ChannelIndex
        {
            get 
            {
                return _channelIndex;
            }
            set
            { 
                _channelIndex = value;
            }
        }

        protected override object SaveViewState()
        {
            // Ten slots in a fixed order: base state, url, channel index, page size, sort flag,
            // the three Show flags, the provider flag and the row class. A new field must be
            // appended at the same position here and in LoadViewState.
            object[] args = new object[]{
                    base.SaveViewState()
                , _url
                , _channelIndex
                , _pageSize
                , _sortItems
                , _showDateColumn
                , _showTitleColumn
                , _showDescriptionColumn
                , _usesInternalProvider
                , _rowCssClass
            };

            return args;
        }

        protected override void LoadViewState(object savedState)
        {
            // Each slot is cast or unboxed to its field's type in the order SaveViewState wrote
            // them.
            object[] args = (object[])savedState;

            int index = 0;
            base.LoadViewState(args[index++]);
            _url = (String)args[index++];
            _channelIndex = (int)args[index++];
            _pageSize = (int)args[index++];
            _sortItems = (bool)args[index++];
            _showDateColumn = (bool)args[index++];
            _showTitleColumn = (bool)args[index++];
            _showDescriptionColumn = (bool)args[index++];
            _usesInternalProvider = (bool)args[index++];
            _rowCssClass = (string)args[index++];
        }

        #region MITEBEX_LinkColumnTemplate
        private class LinkColumnTemplate : ITemplate
        {
            public void InstantiateIn(Control container)
            {
                try
                {
                    HyperLink oLit = new HyperLink();

                    // Values are filled in when data binds, because the row's DataItem is
                    // available only then.
                    oLit.DataBinding += new EventHandler(oLit_DataBinding);
                    container.Controls.Add(oLit);
                }
                catch (Exception ex)
                {
                    System.Console.WriteLine(ex.ToString());
                }
            }

            private static void oLit_DataBinding(Object sender, EventArgs e)
            {
                try
                {
                    HyperLink oLit = (HyperLink)sender;
                    // A control inside a template field has the GridViewRow as its naming
                    // container.
                    GridViewRow row = (GridViewRow)oLit.NamingContainer;
                    // The item is a DataRowView because the grid is bound to a DataTable.
                    DataRowView oDataView = (DataRowView)row.DataItem;

                    // Each setter has its own try, so a missing field leaves only that part of the
                    // link unset.
                    SetLinkUrl(oLit, oDataView);
                    SetLinkTitle(oLit, oDataView);
                    SetLinkDescription(oLit, oDataView);
                    SetLinkTarget(oLit);
                }
                catch (Exception ex)
                {
                    _log.Error("Error", ex);
                }
            }

            private static void SetLinkTarget(HyperLink oLit)
            {
                try
                {
                    // Every feed link opens in a new window.
                    oLit.Target = "_blank";
                }
                catch (Exception ex)
                {
                    System.Console.WriteLine(ex.ToString());
                }
            }

            private static void SetLinkUrl(HyperLink oLit, DataRowView oDataView)
            {
                try
                {
                    oLit.NavigateUrl = GetWebLinkUrl(MITEBEX_Utils.SafeCastToString(oDataView["link"]));
                }
                catch (Exception ex)
                {
                    _log.Error("Error", ex);
                }
            }

            private static string GetWebLinkUrl(string link)
            {
                if (String.IsNullOrEmpty(link))
                    return String.Empty;

                string trimmed = link.Trim();
                Uri uri;
                if (Uri.TryCreate(trimmed, UriKind.Absolute, out uri)
                    && (uri.Scheme == Uri.UriSchemeHttp || uri.Scheme == Uri.UriSchemeHttps))
                    return trimmed;

                return String.Empty;
            }

            private static void SetLinkTitle(HyperLink oLit, DataRowView oDataView)
            {
                try
                {
                    // The title is HTML-encoded because HyperLink writes its Text into the markup
                    // as it is.
                    oLit.Text = HttpUtility.HtmlEncode(MITEBEX_Utils.SafeCastToString(oDataView["title"]));
                }
                catch (Exception ex)
                {
                    _log.Error("Error", ex);
                }
            }

            private static void SetLinkDescription(HyperLink oLit, DataRowView oDataView)
            {
                try
                {
                    // The tooltip is the description followed by the date in parentheses; for
                    // example, "News" and "Mon" give "News(Mon)". Each column is checked first
                    // because the inferred schema may lack it.
                    oLit.ToolTip = String.Empty;
                    if (oDataView.DataView.Table.Columns.Contains("description"))
                    {
                        oLit.ToolTip += MITEBEX_Utils.SafeCastToString(oDataView.Row["description"]);
                    }
                    if (oDataView.DataView.Table.Columns.Contains("pubDate"))
                    {
                        oLit.ToolTip += "(" + MITEBEX_Utils.SafeCastToString(oDataView.Row["pubDate"]) + ")";
                    }
                }
                catch (Exception ex)
                {
                    System.Console.WriteLine(typeof(MITEBEX_RSSViewer.LinkColumnTemplate).FullName + " -> " + ex);
                }
            }
        }
        #endregion
    }
}
