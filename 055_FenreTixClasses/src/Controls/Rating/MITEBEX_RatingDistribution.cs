/*
 * Renders a rating histogram as an HTML table wrapped in a div, writing all markup straight to the
 * HtmlTextWriter during RenderBody. The table has three rows: a header row from
 * DistributionReferencesValues, a bar row where each bar's height is that count's share of the
 * total, and a row showing the raw counts from RatingsDistribution. Headers and data come from two
 * separate arrays, so the columns line up only when both arrays have the same length. The default
 * arrays both have five entries.
 */
using System.Web.UI;
using System.ComponentModel;

namespace FenreTix.Classes.Controls.Rating
{
    /// <summary>
    /// Renders a table with the distribution of the rates for each reference value.
    /// </summary>
    [DefaultProperty("RatingsDistribution")]
    [ToolboxData("<{0}:MITEBEX_RatingDistribution runat=server></{0}:MITEBEX_RatingDistribution>")]
    public class MITEBEX_RatingDistribution : MITEBEX_BaseBoxedWebControl
    {
        public MITEBEX_RatingDistribution()
        {
        }

        /// <summary>
        /// Always returns true.
        /// </summary>
        [Browsable(true), Bindable(false), Category("Appearance"), Localizable(false)]
        public override bool BodyHasContent
        {
            get
            {
                return true;
            }
        }

        int[] _dataSource = new int[5];

        [
            Category("Data"),
            Description("The Data Source for the rating control. An array of ints that specifies the number of rates for each rating value."),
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

        int[] _distributionReferencesValues = new int[]{1,2,3,4,5};

        [
            Category("Data"),
            Description("The references values of the distribution to analyze"),
            Browsable(true),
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

        protected override void RenderBody(HtmlTextWriter output)
        {
            //Div container
            if (!string.IsNullOrEmpty(ContainerCssClass))
                output.AddAttribute(HtmlTextWriterAttribute.Class, ContainerCssClass);
            // The id is the control's ClientID plus a fixed suffix, so each instance of the
            // control on a page gets its own container id.
            output.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_njcrdc");
            output.RenderBeginTag(HtmlTextWriterTag.Div);
            //Table
            RenderDistributionValuesTable(output, RatingsDistribution);
            //end div
            output.RenderEndTag();
        }

        private void RenderDistributionValuesTable(HtmlTextWriter output, int[] distribution)
        {
            //Table container
            output.AddAttribute(HtmlTextWriterAttribute.Class, BodyCssClass, false);
            // Attributes queued before RenderBeginTag are written on that tag, so the BodyCssClass
            // attribute added just above lands on the table element.
            output.RenderBeginTag(HtmlTextWriterTag.Table);

            RenderDistributionHeadersRow(output, distribution);
            RenderDistributionBarsRow(output, distribution);
            RenderDistributionValuesRow(output, distribution);

            output.RenderEndTag();
        }

        private void RenderDistributionHeadersRow(HtmlTextWriter output, int[] distribution)
        {
            output.RenderBeginTag(HtmlTextWriterTag.Tr);

            RenderDistributionHeaders(output, distribution);
            output.RenderEndTag();
        }

        private void RenderDistributionBarsRow(HtmlTextWriter output, int[] distribution)
        {
            output.RenderBeginTag(HtmlTextWriterTag.Tr);
            RenderDistributionBars(output, distribution);
            output.RenderEndTag();
        }

        private void RenderDistributionValuesRow(HtmlTextWriter output, int[] distribution)
        {
            output.RenderBeginTag(HtmlTextWriterTag.Tr);
            RenderDistributionValues(output, distribution);
            output.RenderEndTag();
        }

        private void RenderDistributionHeaders(HtmlTextWriter output, int[] distribution)
        {
            // A null reference array still produces the surrounding tr, but the row has no cells.
            if (_distributionReferencesValues == null) return;
            foreach (int i in _distributionReferencesValues)
            {
                output.RenderBeginTag(HtmlTextWriterTag.Td);
                output.Write(i);
                output.RenderEndTag();
            }
        }

        private void RenderDistributionBars(HtmlTextWriter output, int[] distribution)
        {
            // A null distribution leaves the bar row empty; the values row handles null the same
            // way, so the table keeps all three rows.
            if (distribution == null) return;
            int per;
            string strPer;
            // The total is computed once per render. Each percentage is truncated to an int: for
            // counts {1, 2} the total is 3, giving 33% and 66%, so the bars need not add up to
            // 100. A zero total gives 0% for every bar and avoids dividing by zero.
            double totalRatings = GetTotalRatings(distribution);
            double rate;
            foreach (int vote in distribution)
            {
                rate = vote;
                per = totalRatings > 0 ? (int)((rate / totalRatings) * 100) : 0;
                strPer = per.ToString() + "%";
                // This style is queued for the td. The inner div's percentage height is measured
                // against the cell, which is why the bar grows upward from the cell's bottom edge.
                output.AddAttribute(HtmlTextWriterAttribute.Style, "vertical-align: bottom;");
                output.RenderBeginTag(HtmlTextWriterTag.Td);
                // Each bar is an empty div whose only visible content is its height and its fixed
                // red fill.
                output.AddAttribute(HtmlTextWriterAttribute.Style, "height:" + strPer + ";width:100%;background-color:#ff0000");
                output.RenderBeginTag(HtmlTextWriterTag.Div);
                output.RenderEndTag();
                output.RenderEndTag();
            }
        }

        /// <summary>
        /// Adds up every count; an empty array yields 0, which RenderDistributionBars treats as
        /// having no ratings.
        /// </summary>
        private static int GetTotalRatings(int[] distribution)
        {
            int totalRatings = 0;
            foreach (int rating in distribution)
                totalRatings += rating;
            return totalRatings;
        }

        private void RenderDistributionValues(HtmlTextWriter output, int[] distribution)
        {
            if (distribution == null) return;
            foreach (int val in distribution)
            {
                output.RenderBeginTag(HtmlTextWriterTag.Td);
                // Writes the raw count for each rating value, not its percentage.
                output.Write(val);
                output.RenderEndTag();
            }
        }
    }
}
