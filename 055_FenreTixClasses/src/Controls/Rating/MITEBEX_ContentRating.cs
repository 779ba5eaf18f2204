using System;
using System.Web.UI;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Drawing.Design;
using System.Web;
using System.Web.UI.Design;
using System.Web.UI.WebControls;
using FenreTix.Classes.Utils;
using log4net;
namespace FenreTix.Classes.Controls.Rating
{
    /// <summary>
    /// Displays a star image that indicates the number of people who rated approved of a piece of
    /// content.
    /// </summary>
    [
    DefaultProperty("OneStarImage"),
    ToolboxData("<{0}:MITEBEX_ContentRating runat='server' />"),
    ToolboxBitmap(typeof(MITEBEX_ContentRating), "FenreTix.Classes.Controls.Rating.ContentRating.bmp"),
    DefaultEvent("Rate")
    ]
    public class MITEBEX_ContentRating : MITEBEX_BaseBoxedWebControl
    {
        //-------------------    DATA MEMBERS      -------------------
        private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(MITEBEX_ContentRating));


        private int[] _dataSource = new int[5];
        private int[] _distributionReferencesValues = new int[]{1,2,3,4,5};
        private string oneStarImage = string.Empty;
        private string halfStarImage = string.Empty;
        private string oneStarImageDisabled = string.Empty;

        /// <summary>
        /// Web Control events declaration section.
        /// </summary>
        private static readonly object ratingEventKey = new object();
        private static readonly object ratedEventKey = new object();


        /// <summary>
        /// Occurs before the control raises its rating event.
        /// </summary>
        [
        Category("Rating"),
        Description("Is fired before the control raises its rating event.")
        ]
        public event MITEBEX_RatingEventHandler Rating
        {
            add { this.Events.AddHandler(ratingEventKey, value); }
            remove { this.Events.RemoveHandler(ratingEventKey, value); }
        }

        /// <summary>
        /// Raise the <see cref="Rating"/> event. Override this method to handle
        /// the rating event in a derived class.
        /// </summary>
        /// <param name="e">An <see cref="MITEBEX_RateEventArgs"/> instance containing the
        /// data used to handle the event.</param>
        protected virtual void OnRating(MITEBEX_RateEventArgs e)
        {
            if (this.Events[ratingEventKey] is MITEBEX_RatingEventHandler)
            {
                MITEBEX_RatingEventHandler eh = (MITEBEX_RatingEventHandler)this.Events[ratingEventKey];
                eh(this, e);
            }
        }

        /// <summary>
        /// Occurs when the control is done rating.
        /// </summary>
        [
        Category("Rating"),
        Description("Is fired when the control is done rating.")
        ]
        public event MITEBEX_RatingEventHandler Rated
        {
            add { this.Events.AddHandler(ratedEventKey, value); }
            remove { this.Events.RemoveHandler(ratedEventKey, value); }
        }

        /// <summary>
        /// Raise the <see cref="Rated"/> event. Override this method to handle
        /// the rated event in a derived class.
        /// </summary>
        /// <param name="e">An <see cref="MITEBEX_RateEventArgs"/> instance containing the
        /// data used to handle the event.</param>
        protected virtual void OnRated(MITEBEX_RateEventArgs e)
        {
            if (this.Events[ratedEventKey] is MITEBEX_RatingEventHandler)
            {
                MITEBEX_RatingEventHandler eh = (MITEBEX_RatingEventHandler)this.Events[ratedEventKey];
                eh(this, e);
            }
        }

        /// <summary>
        /// Overrided to capture events sent by the stars image buttons.
        /// </summary>
        /// <param name="source"></param>
        /// <param name="args"></param>
        /// <returns></returns>
        protected override bool OnBubbleEvent(object source, EventArgs args)
        {
            // Default to False as we are overiding the Default functionality. This tells the
            // containing page the event has not been handled and may pass it back to this class for
            // handling.
            bool rtn = false;
            CommandEventArgs e = args as CommandEventArgs;
            if (e != null && e.CommandName == "Rate")
            {
                MITEBEX_RateEventArgs myEventArgs = new MITEBEX_RateEventArgs(
                                                                Convert.ToInt32(e.CommandArgument),
                                                                true);//default behavior

                //If the users browser supports cookies, then see if the requested item has been
                //rated by the user locked using Cookies.
                HttpCookie noCookie;
                string cookieKey=string.Empty;
                string cookieVal=string.Empty;
                if (Context.Request.Browser.Cookies)
                {
                    myEventArgs.SupportsCookies = true;
                    cookieKey="Rate_" + ItemId;
                    cookieVal=e.CommandArgument.ToString();
                    noCookie = Context.Request.Cookies["Rate"];
                    if (noCookie == null)
                        myEventArgs.HasRated = false;
                    else if (noCookie.Values[cookieKey] == null)
                        myEventArgs.HasRated = false;
                    else
                        myEventArgs.HasRated = true;
                }
                else
                    myEventArgs.SupportsCookies = false;

                //Raise the Rating event.
                OnRating(myEventArgs);

                //If the event is not canceled then update the cookie and raise the Rated event.
                if (!myEventArgs.Cancel)
                {
                    // Create the cookie object.
                    noCookie = new HttpCookie("Rate");
                    // set the time when this cookie will expire
                    noCookie.Expires = DateTime.Now.AddMonths(6);
                    HttpCookie oldCookie = Context.Request.Cookies["Rate"];
                    if (oldCookie != null)
                        noCookie.Values.Add(oldCookie.Values);
                    noCookie.Values[cookieKey] = cookieVal;

                    // Insert the cookie into the Response.Cookies
                    if (Context.Request.Browser.Cookies)
                        Context.Response.Cookies.Add(noCookie);

                    OnRated(myEventArgs);
                    rtn = true; // Let the page know we have handled the event.
                }
            }
            return rtn;
        }

        /// <summary>
        /// Always returns true.
        /// </summary>
        [
        Category("Appearance"),
        Bindable(false),
        Localizable(false),
        Browsable(true)
        ]
        [SuppressMessage("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes")]
        public override bool BodyHasContent
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Gets or sets the unique key for the item being rated.
        /// </summary>
        [
        Category("Data"),
        Description("Gets or sets a unique ID for the item being rated."),
        DefaultValue(""),
        Bindable(true)
        ]
        public object ItemId
        {
            get
            {
                object v = ViewState["ItemId"];
                if (v != null)
                    return v;
                return null;
            }
            set
            {
                ViewState["ItemId"] = value;
            }
        }

        /// <summary>
        /// Gets or sets the data source for the rating control. An array of ints that specifies the
        /// number of rates for each rating value.
        /// </summary>
        [
        Category("Data"),
        Description("The Data Source for the rating control. An array of ints " +
        "that specifies the number of rates for each rating value."),
        Browsable(false)
        ]
        public int[] RatingsDistribution
        {
            get { return _dataSource; }
            set
            {
                _dataSource = value;
                EnsureChildControls();
            }
        }

        /// <summary>
        /// Gets or sets the reference values of the distribution.
        /// </summary>
        [
        Category("Data"),
        Description("The references values of the distribution to analyze"),
        Browsable(true)
        ]
        public int[] DistributionReferencesValues
        {
            get { return _distributionReferencesValues; }
            set
            {
                _distributionReferencesValues = value;
                EnsureChildControls();
            }
        }

        /// <summary>
        /// Gets or sets the path to an image that is used to display a single, selected star.
        /// </summary>
        [
        Category("Appearance"),
        Description("The path to an image that is used to display a single, selected star."),
        Themeable(true),
        Editor(typeof(ImageUrlEditor), typeof(UITypeEditor))
        ]
        public string OneStarImage
        {
            get
            {
                return oneStarImage;
            }
            set
            {
                oneStarImage = value;
                EnsureChildControls();
            }
        }

        [
        Category("Appearance"),
        Description("The path to an image that is used to display a single, disabled star."),
        Themeable(true),
        Editor(typeof(ImageUrlEditor), typeof(UITypeEditor))
        ]
        public string OneStarImageDisabled
        {
            get
            {
                return oneStarImageDisabled;
            }
            set
            {
                oneStarImageDisabled = value;
                EnsureChildControls();
            }
        }

        /// <summary>
        /// Gets or sets the path to an image that is used to display a star that is partially
        /// selected and partially disabled.
        /// </summary>
        [
        Category("Appearance"),
        Description("The path to an image " +
        "that is used to display a star that is partially selected and " +
        "partially disabled."
        ),
        Themeable(true),
        Editor(typeof(ImageUrlEditor), typeof(UITypeEditor))
        ]
        public string HalfStarImage
        {
            get
            {
                return halfStarImage;
            }
            set
            {
                halfStarImage = value;
                EnsureChildControls();
            }
        }


        private string _barBorderStyle = @"#dddddd 1px solid";
        private Table _innerTable;

        protected Table InnerTable
        {
            get { return _innerTable; }
        }


        [
        Category("Appearance"),
        Description("The css style for the outer border of the bars."),
        Themeable(true),
        ]
        public string BarBorderStyle
        {
            get 
            {
                return _barBorderStyle; 
            }
            set
            {
                _barBorderStyle = value;
            }
        }

        private Unit _barWidth = Unit.Pixel(20);
        [
        Category("Appearance"),
        Description("The width of the bars"),
        Themeable(true),
        ]
        public Unit BarWidth
        {
            get 
            {
                return _barWidth; 
            }
            set
            {
                _barWidth = value;
            }
        }

        private Unit _barHeight = Unit.Pixel(45);
        [
        Category("Appearance"),
        Description("The height of the bars."),
        Themeable(true),
        ]
        public Unit BarHeight
        {
            get 
            {
                return _barHeight; 
            }
            set
            {
                _barHeight = value;
            }
        }

        private Color _barBackGroundColor = Color.White;
        [
        Category("Appearance"),
        Description("The background color of the bars."),
        Themeable(true),
        ]
        public Color BarBackGroundColor
        {
            get 
            {
                return _barBackGroundColor;
            }
            set
            {
                _barBackGroundColor = value;
            }
        }

        public override void DataBind()
        {
            if (DesignMode) return;
            if (ItemId == null)
                throw new MITEBEX_ArgumentException(283, "Can't bind a datasource without a valid ItemId");
            if (_dataSource == null) _dataSource = new int[5];
            base.DataBind();

            Controls.Clear();
            ClearChildViewState();
            TrackViewState();
            //in the current thread the distribution has all 5 stars, with zero values, so we should
            //save the distribution in a view state, so that we can rebuild the hierarchy in the
            //thread that will render it
            ViewState["RateItems"] = _dataSource;
            CreateControlHierarchy(_dataSource);
            ChildControlsCreated = true;
        }

        private void CreateControlHierarchy(int[] theDataSource)
        {

            MITEBEX_RatingSettings settings = new MITEBEX_RatingSettings(theDataSource);
            _innerTable = new Table();
            AddStarsRow(theDataSource, settings);
            AddBarsRow(theDataSource, settings);
            AddValuesRow(theDataSource, settings);
            AddStatsRow(theDataSource, settings);
            Controls.Add(_innerTable);
            ChildControlsCreated = true;
        }

        private void AddStarsRow(int[] theDataSource, MITEBEX_RatingSettings settings)
        {
            TableRow starsRow = new TableRow();
            for (int i = 0; i < theDataSource.Length; i++)
                AddStarCell(settings, starsRow, i + 1);
            InnerTable.Rows.Add(starsRow);
        }

        private void AddBarsRow(int[] theDataSource, MITEBEX_RatingSettings settings)
        {
            TableRow barsRow = new TableRow();
            for (int i = 0; i < theDataSource.Length; i++)
                AddBarCell(settings, barsRow, i + 1);
            InnerTable.Rows.Add(barsRow);
        }

        private void AddValuesRow(int[] theDataSource, MITEBEX_RatingSettings settings)
        {
            TableRow valuesRow = new TableRow();
            for (int i = 0; i < theDataSource.Length; i++)
                AddValueCell(settings, valuesRow, i + 1);
            InnerTable.Rows.Add(valuesRow);
        }

        private string _columnWidth = "20%";
        private void AddStatsRow(int[] theDataSource, MITEBEX_RatingSettings settings)
        {
            string ratesStr = settings.TotalRates.ToString();
            string avgStr = double.IsNaN(settings.Average)
                ? "N.A." : System.Math.Round(settings.Average, 2).ToString();

            string statsTxt = string.Format(@"Rates:{0} Avg:{1}", ratesStr, avgStr);
            TableRow statsRow = new TableRow();
            TableCell statsCell = new TableCell();
            statsCell.Style.Add(HtmlTextWriterStyle.FontSize, "10px");
            statsCell.Style.Add(HtmlTextWriterStyle.TextAlign, "center");
            statsCell.Style.Add(HtmlTextWriterStyle.Width, _columnWidth);
            statsCell.ColumnSpan = theDataSource.Length;
            statsCell.Text = statsTxt;
            statsRow.Cells.Add(statsCell);
            InnerTable.Rows.Add(statsRow);
        }

        private void AddStarCell(MITEBEX_RatingSettings settings, TableRow myTableRow, int cellOrdinal)
        {
            //Hold the number of stars
            TableCell myTableCell = new TableCell();
            myTableCell.Style.Add(HtmlTextWriterStyle.FontSize, "12px");
            myTableCell.Style.Add(HtmlTextWriterStyle.TextAlign, "center");
            myTableCell.Style.Add(HtmlTextWriterStyle.Width, _columnWidth);
            ImageButton starImage = new ImageButton();
            starImage.CommandArgument = cellOrdinal.ToString();
            starImage.CommandName = "Rate";
            starImage.ID = "Image" + cellOrdinal;
            starImage.AlternateText = "Click to rate it as " + cellOrdinal;
            string imageUrl;
            if (cellOrdinal <= settings.TruncatedValue)
                imageUrl = GetImageUrl(oneStarImage, "FenbeLix.FenreTix.Classes.Controls.Rating.OneStar.gif");
            else if (cellOrdinal == (settings.TruncatedValue + 1) && settings.ShowHalfImage)
                imageUrl = GetImageUrl(halfStarImage, "FenbeLix.FenreTix.Classes.Controls.Rating.HalfStar.gif");
            else
                imageUrl = GetImageUrl(oneStarImageDisabled,"FenbeLix.FenreTix.Classes.Controls.Rating.OneStarDisabled.gif");
            starImage.ImageUrl = imageUrl;

            myTableCell.Controls.Add(starImage);
            myTableRow.Cells.Add(myTableCell);
        }

        /// <summary>
        /// Gets a percentile in string format based on the strength of the cell ordinal in the
        /// distribution (i.e. How many folks selected this option ?/How many people rated the
        /// content)
        /// </summary>
        private string GetPercentileStr(MITEBEX_RatingSettings settings, int cellOrdinal)
        {
            int myPer = 0;
            if (settings != null)
            {
                double totalRates = MITEBEX_Utils.SafeCastToDouble(settings.TotalRates);
                if (totalRates > 0)
                {
                    double rate = MITEBEX_Utils.SafeCastToDouble(_dataSource, cellOrdinal - 1);
                    myPer = ((int)((rate / totalRates) * 100));
                }
                else myPer = 0;
            }
            return (myPer + "%");
        }

        private void AddBarCell(MITEBEX_RatingSettings settings, TableRow myTableRow, int cellOrdinal)
        {
            string barHeight = GetPercentileStr(settings, cellOrdinal);

            TableCell barCell = new TableCell();
            barCell.Style.Add(HtmlTextWriterStyle.TextAlign, "center");
            barCell.Style.Add(HtmlTextWriterStyle.VerticalAlign, "bottom");
            barCell.Style.Add(HtmlTextWriterStyle.Height, _barHeight.ToString());
            barCell.Style.Add("border-top", _barBorderStyle);
            barCell.Style.Add("border-right", _barBorderStyle);
            barCell.Style.Add("border-left", _barBorderStyle);
            barCell.Style.Add("border-bottom", _barBorderStyle);
            barCell.Style.Add(HtmlTextWriterStyle.Width, _columnWidth);

            Panel barPanel = new Panel();
            barPanel.Style.Add(HtmlTextWriterStyle.Height, barHeight);
            barPanel.Style.Add(HtmlTextWriterStyle.BackgroundColor, System.Drawing.ColorTranslator.ToHtml(_barBackGroundColor));
            barPanel.Style.Add(HtmlTextWriterStyle.Overflow, "hidden");
            barCell.Controls.Add(barPanel);
            myTableRow.Cells.Add(barCell);

        }

        private void AddValueCell(MITEBEX_RatingSettings settings, TableRow myTableRow, int cellOrdinal)
        {
            string percentile = GetPercentileStr(settings, cellOrdinal);

            //Hold the number of stars
            TableCell myTableCell = new TableCell();
            myTableCell.Style.Add(HtmlTextWriterStyle.FontSize, "10px");
            myTableCell.Style.Add(HtmlTextWriterStyle.TextAlign, "center");
            myTableCell.Style.Add(HtmlTextWriterStyle.Width, _columnWidth);
            myTableCell.Text = percentile;

            myTableRow.Cells.Add(myTableCell);
        }

        /// <summary>
        /// Override implemented to provide being able to handle custom post-back events triggered
        /// by the image buttons generated to allow users to rate.
        /// </summary>
        protected override void CreateChildControls()
        {
            try
            {
                if (DesignMode) return;//don't have access to redeclare the child controls while in design mode
                //restore the control hierarchy that is defined in the DataBind method in case the
                //users of this control expect that can call EnsureChildControls without having to
                //databind them.
                if (ViewState["RateItems"] != null)
                {
                    int[] viewRateItems = (int[])ViewState["RateItems"];
                    _dataSource = viewRateItems;
                    CreateControlHierarchy(viewRateItems);
                }
                else
                    if (DesignMode)
                    {
                        //just to render hardcoded, in the designer
                        int[] dummyItems = new int[] { 18, 23, 17, 12, 45, 66 };
                        CreateControlHierarchy(dummyItems);
                    }
                base.CreateChildControls();
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
            }
        }

        /// <summary>
        /// Returns a valid URL either to the embedded image or the (if found) to the user specified
        /// image.
        /// </summary>
        /// <param name="imageUrl">The user specified image URL.</param>
        /// <param name="embeddedImage">The embedded image URL.</param>
        /// <returns>A valid URL that can be used with the 'src' attribute of an 'img' tag.</returns>
        private string GetImageUrl(string imageUrl, string embeddedImage)
        {
            string resolvedImageUrl;
            if (string.IsNullOrEmpty(imageUrl))
                resolvedImageUrl = Page.ClientScript.GetWebResourceUrl(GetType(),
                    embeddedImage);
            else
                resolvedImageUrl = ResolveUrl(imageUrl);
            return resolvedImageUrl;
        }

        /// <summary>
        /// Renders the <see cref="InnerTable"/> within the Body container.
        /// </summary>
        /// <param name="output"></param>
        protected override void RenderBody(HtmlTextWriter output)
        {
            try
            {
                if (DesignMode)
                {
                    output.Write(DesignModeBodyContent);
                }
                else if (InnerTable != null)
                    InnerTable.RenderControl(output);
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
                //Error details are shown only in the designer; production relies on the log
                if (DesignMode)
                    output.Write(ex.ToString());
                else
                    output.Write("<code style=\"visibility:hidden\">Error</code>");
            }
        }
    }
}
