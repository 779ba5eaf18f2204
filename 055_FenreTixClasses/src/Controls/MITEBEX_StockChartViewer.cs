using System.ComponentModel;
using System.Web;
using System.Web.UI;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    ///     Small stock chart viewer.
    /// </summary>
    [DefaultProperty("Title")]
    [ToolboxData("<{0}:MITEBEX_StockChartViewer runat=server></{0}:MITEBEX_StockChartViewer>")]
    public class MITEBEX_StockChartViewer : MITEBEX_BaseBoxedWebControl
    {
        /// <summary>
        ///     The GraphStyle string.
        /// </summary>
        [Category("Graph")]
        [Localizable (true)]
        [Bindable (true)]
        [Browsable (true)]
        [DefaultValue ("")]
        public string GraphStyle
        {
            get { return _graphStyle; }
            set
            {
                _graphStyle =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     The symbol string.
        /// </summary>
        [Category("Graph")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [DefaultValue("")]
        public string GraphSymbol
        {
            get { return _graphSymbol; }
            set
            {
                _graphSymbol =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     The graph's type string.
        /// </summary>
        [Category("Graph")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [DefaultValue("")]
        public string GraphType
        {
            get { return _graphType; }
            set
            {
                _graphType =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     The Graph size string.
        /// </summary>
        [Category("Graph")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [DefaultValue("")]
        public string GraphSize
        {
            get { return _graphSize; }
            set
            {
                _graphSize =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     Gets the image URL.
        /// </summary>
        [Category("Graph")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [DefaultValue("")]
        public string ImageURL
        {
            get
            {
                return
                    string.Format(
                        @"http://chart.bigcharts.com/custom/cnnmoney-com/markets/big.chart?symb={0}&type={1}&size={2}&style={3}",
                        GraphSymbol,
                        GraphType,
                        GraphSize,
                        GraphStyle);
            }
        }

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
        ///     Saves any state that has been modified after the
        ///     <see cref="M:TrackViewState"/> method was invoked.
        /// </summary>
        protected override object SaveViewState()
        {
            object[] state = new object[]
            {
                base.SaveViewState(),
                _graphStyle,
                _graphSymbol,
                _graphType,
                _graphSize
            };

            return state;
        }

        /// <summary>
        ///     Loads and restores any state that has been modified after the
        ///     <see cref="M:TrackViewState"/> method was invoked.
        /// </summary>
        /// <param name="savedState">
        ///     The saved states of this webcontrol.
        /// </param>
        protected override void LoadViewState(object savedState)
        {
            object[] state = (object[])savedState;
            int i = 0;

            base.LoadViewState(state[i++]);

            _graphStyle = (string)state[i++];
            _graphSymbol = (string)state[i++];
            _graphType = (string)state[i++];
            _graphSize = (string)state[i++];
        }

        /// <summary>
        ///     Renders the box body to a given output.
        /// </summary>
        /// <param name="output">
        ///     The output to which the body will be rendered.
        /// </param>
        protected override void RenderBody(HtmlTextWriter output)
        {
            if (Enabled)
            {
                output.AddAttribute(
                    HtmlTextWriterAttribute.Src,
                    ImageURL);
                output.AddAttribute(
                    HtmlTextWriterAttribute.Alt,
                    GraphSymbol);
                output.RenderBeginTag(HtmlTextWriterTag.Img);
                output.RenderEndTag();
            }
        }

        /// <summary>
        ///     Gets or sets the string containing the graphstyle.
        /// </summary>
        private string _graphStyle = string.Empty;

        /// <summary>
        ///     Gets or sets the string containing the symbol.
        /// </summary>
        private string _graphSymbol = string.Empty;

        /// <summary>
        ///     Gets or sets the string containing the graph type.
        /// </summary>
        private string _graphType = string.Empty;

        /// <summary>
        ///     Gets or sets the string containing the graph size.
        /// </summary>
        private string _graphSize = string.Empty;
    }
}
