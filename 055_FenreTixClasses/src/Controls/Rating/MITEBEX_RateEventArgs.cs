namespace FenreTix.Classes.Controls.Rating
{
    using System;

    /// <summary>
    /// Contains information about the rating event.
    /// </summary>
    public class MITEBEX_RateEventArgs : EventArgs
    {
        private int rateValue;
        private bool hasRated;
        private bool supportsCookies;
        private bool cancel;

        /// <summary>
        /// Initializes a new instance of the <see cref="MITEBEX_RateEventArgs"/> class.
        /// </summary>
        /// <param name="rateValue">The value of the rate that was submited by the user.
        /// </param>
        /// <param name="hasRated">Whether the user has already rated this item.</param>
        public MITEBEX_RateEventArgs(int rateValue, bool hasRated)
        {
            this.rateValue = rateValue;
            this.hasRated = hasRated;
        }

        /// <summary>
        /// Gets a value indicating whether the user has cookie support.
        /// </summary>
        public bool SupportsCookies
        {
            get { return this.supportsCookies; }
            internal set { this.supportsCookies = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether cancel should be true or false on the event.
        /// </summary>
        public bool Cancel
        {
            get { return this.cancel; }
            set { this.cancel = value; }
        }

        /// <summary>
        /// Gets a value indicating whether the user has already voted.
        /// </summary>
        public bool HasRated
        {
            get { return this.hasRated; }
            internal set { this.hasRated = value; }
        }

        /// <summary>
        /// Gets the value of the stars that were selected by the user.
        /// </summary>
        public int RateValue
        {
            get { return this.rateValue; }
            internal set { this.rateValue = value; }
        }
    }
}
