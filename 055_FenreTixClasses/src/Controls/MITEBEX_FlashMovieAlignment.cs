/*
 * Stores a horizontal and a vertical placement for a movie on a canvas and renders them as a code
 * of zero to two letters. Every constructor routes through Initialize, so any axis that is not
 * supplied is Center. ToString reads both properties at call time, so later property changes show
 * up in the next code produced.
 */
namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// The MITEBEX_FlashMovieAlignment constitutes the alignment of the flash object
    /// on a MITEBEX_FlashMovieCanvas
    /// </summary>
    public class MITEBEX_FlashMovieAlignment
    {
        /// <summary>
        /// The backing store for HorizontalAlign
        /// </summary>
        private FlashHorizontalAlignment _halign;

        /// <summary>
        /// The backing store for VerticalAlign
        /// </summary>
        private FlashVerticalAlignment _valign;

        /// <summary>
        /// Gets and sets the value of the horizontal alignment
        /// </summary>
        public FlashHorizontalAlignment HorizontalAlign
        {
            get
            { return _halign; }
            set
            { _halign = value; }
        }

        /// <summary>
        /// Gets and sets the value of the vertical alignment
        /// </summary>
        public FlashVerticalAlignment VerticalAlign
        {
            get
            { return _valign; }
            set
            { _valign = value; }
        }

        /// <summary>
        /// Initializes a new instance of the MITEBEX_FlashMovieAlignment class
        /// </summary>
        public MITEBEX_FlashMovieAlignment()
        {
            // Both axes are Center here, so ToString returns an empty string for an instance built
            // this way.
            this.Initialize(FlashHorizontalAlignment.Center, FlashVerticalAlignment.Center);
        }

        /// <summary>
        /// Initializes a new instance of the MITEBEX_FlashMovieAlignment class
        /// </summary>
        /// <param name="h">The horizontal alignment as per FlashHorizontalAlignment</param>
        public MITEBEX_FlashMovieAlignment(FlashHorizontalAlignment h)
        {
            // Only the horizontal placement is chosen, so the vertical axis is Center and
            // contributes no letter to the code.
            this.Initialize(h, FlashVerticalAlignment.Center);
        }

        /// <summary>
        /// Initializes a new instance of the MITEBEX_FlashMovieAlignment class
        /// </summary>
        /// <param name="v">The vertical alignment as per FlashVerticalAlignment</param>
        public MITEBEX_FlashMovieAlignment(FlashVerticalAlignment v)
        {
            // Only the vertical placement is chosen, so the horizontal axis is Center and the code
            // is just "T", "B" or empty.
            this.Initialize(FlashHorizontalAlignment.Center, v);
        }


        /// <summary>
        /// Initializes a new instance of the MITEBEX_FlashMovieAlignment class
        /// </summary>
        /// <param name="h">The horizontal alignment as per FlashHorizontalAlignment</param>
        /// <param name="v">The vertical alignment as per FlashVerticalAlignment</param>
        public MITEBEX_FlashMovieAlignment(FlashHorizontalAlignment h, FlashVerticalAlignment v)
        {
            this.Initialize(h, v);
        }

        /// <summary>
        /// Initializes the basic properties of the object
        /// </summary>
        /// <param name="h">The horizontal alignment as per FlashHorizontalAlignment</param>
        /// <param name="v">The vertical alignment as per FlashVerticalAlignment</param>
        protected void Initialize(FlashHorizontalAlignment h, FlashVerticalAlignment v)
        {
            // Writes the backing fields directly rather than going through the property setters;
            // being protected, it lets derived classes reset both axes in one call.
            _halign = h;
            _valign = v;
        }
    
        /// <summary>
        /// Overrides the toString method to present a 2-letter combination of the alignment properties
        /// </summary>
        /// <returns>The 2-letter combination for this object</returns>
        public override string ToString()
        {
            // Starts empty so that a centred horizontal axis adds nothing before the vertical
            // letter is appended.
            string m = string.Empty;

            // The horizontal letter always comes first and the vertical letter is appended after
            // it. For example, Left with Bottom gives "LB", Right with Center gives "R", and
            // Center with Top gives "T".
            switch (this.HorizontalAlign)
            {
                case FlashHorizontalAlignment.Center:
                    m = string.Empty;
                    break;
                case FlashHorizontalAlignment.Left:
                    m = "L";
                    break;
                case FlashHorizontalAlignment.Right:
                    m = "R";
                    break;
                // A horizontal value not listed above leaves m empty, so the code then holds at
                // most the vertical letter.
                default:
                    break;
            }

            switch (this.VerticalAlign)
            {
                case FlashVerticalAlignment.Center:
                    m += string.Empty;
                    break;
                case FlashVerticalAlignment.Top:
                    m += "T";
                    break;
                case FlashVerticalAlignment.Bottom:
                    m += "B";
                    break;
                // A vertical value not listed above appends nothing, leaving whatever the
                // horizontal switch produced.
                default:
                    break;
            }

            return m;
        }
    }
}
