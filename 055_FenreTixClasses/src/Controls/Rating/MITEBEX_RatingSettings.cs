namespace FenreTix.Classes.Controls.Rating
{
    using System;

    /// <summary>
    /// The settings for the rating calculations. The data is an int array where each item holds
    /// the number of rates for the score equal to its index + 1 (Array[0] = 1*, Array[1] = 2* ...).
    /// </summary>
    internal class MITEBEX_RatingSettings
    {
        private double totalScore;
        private double totalRates;
        private double average;
        private double truncatedValue;
        private bool showHalfImage;

        /// <summary>
        /// Initializes a new instance of the <see cref="MITEBEX_RatingSettings"/> class.
        /// </summary>
        /// <param name="rateItems">Array of items to be rated.</param>
        internal MITEBEX_RatingSettings(int[] rateItems)
        {
            int i;
            //Get The Score
            for (i = 0; i < rateItems.Length; i++)
            {
                this.totalScore += (i + 1) * rateItems[i];
                this.totalRates += rateItems[i];
            }

            //Get The Average
            this.average = this.totalScore / this.totalRates;

            //Get the truncated value
            this.truncatedValue = Math.Truncate(this.average);

            //If the value 0.#   has the decimal part between 3 and 7 the rating Control will show
            //a Half Image
            double decimals = (this.average - this.truncatedValue) * 10;

            if (decimals <= 3)
            {
                this.showHalfImage = false;
            }
            else if (decimals > 3 && decimals < 7)
            {
                this.showHalfImage = true;
            }
            else
            {
                this.showHalfImage = false;
                this.truncatedValue += 1;
            }
        }

        internal bool ShowHalfImage
        {
            get { return this.showHalfImage; }
        }

        internal double TruncatedValue
        {
            get { return this.truncatedValue; }
        }

        internal double Average
        {
            get { return this.average; }
        }

        internal double TotalRates
        {
            get { return this.totalRates; }
        }
    }
}
