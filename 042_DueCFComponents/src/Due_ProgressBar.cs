/*
 * Draws a bordered bar whose filled length follows Value, with a caption built from Text and a
 * percentage. Every setter of Text, ShowPercentage, Minimum, Maximum and Value rebuilds
 * RenderedText through UpdateText, and only when the value actually changes. UpdateText then
 * invalidates the control so OnPaint redraws the bar and the caption. The format strings and
 * colours are read at the next rebuild or paint, so changing them alone does not refresh what is
 * shown.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Due.CF.Components
{
	public class Due_ProgressBar : Control
	{

        public Due_ProgressBar()
        {

            // In the default formats the caption is {0} and the percentage is {1} (or {0} in
            // PercentageOnlyFormat), and TopCenter is the default alignment.
            this.TextAndPercentageFormat = "{0} [{1}%]";
            this.TextOnlyFormat = "{0}";
            this.PercentageOnlyFormat = "{0}%";
            this.TextColor = Color.White;
            this.TextAlign = ContentAlignment.TopCenter;
            this.BackColor = Color.Gray;
            this.BorderColor = Color.Black;
            this.ForeColor = Color.Blue;
            
        }
        #region Control Specific Properties
        public ContentAlignment TextAlign { get; set; }

        private bool _showPercentage = true;

        public new string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                var previous_value = this.Text;
                // Skipping equal values avoids a needless rebuild and repaint when the same text
                // is set on every refresh.
                if (previous_value != value)
                {
                    base.Text = value;
                    UpdateText();
                }
            }

        }

        public Font TextFont { get; set; }
        public Color TextColor { get; set; }
        /// <summary>
        /// Hides Control.ForeColor with separate storage: it colours the inner bar in OnPaint and
        /// leaves the base property untouched, so it takes effect only when set through this type.
        /// </summary>
        public new Color ForeColor { get; set; }
        public Color BorderColor { get; set; }

        public string TextAndPercentageFormat { get; set; }
        public string PercentageOnlyFormat { get; set; }
        public string TextOnlyFormat { get; set; }

        public bool ShowPercentage
        {
            get { return _showPercentage; }
            set
            {
                var previous_value = _showPercentage;
                if (value != previous_value)
                {
                    _showPercentage = value;
                    UpdateText();
                }
            }
        }

        private int _maximum;
        public int Maximum
        {
            get { return _maximum; }
            set
            {
                var previous_value = _maximum;
                if (value != previous_value)
                {
                    _maximum = value;
                    UpdateText();
                }
            }
        }

        private int _minimum;
        public int Minimum
        {
            get { return _minimum; }
            set
            {
                var previous_value = _minimum;
                if (value != previous_value)
                {
                    _minimum = value;
                    UpdateText();
                }
            }
        }

        private int _value;
        public int Value
        {
            get { return _value; }
            set
            {
                var previous_value = _value;
                if (value != previous_value)
                {
                    _value = value;
                    UpdateText();
                }
            }
        }

        /// <summary>
        /// Stays unset until one of the re-rendering setters first runs, and OnPaint draws whatever
        /// it holds.
        /// </summary>
        public string RenderedText { get; private set; }

        /// <summary>
        /// Chooses one of three formats. Text with percentage is used when ShowPercentage is on,
        /// Maximum is non-zero and differs from Minimum, and Text has content. Percentage only is
        /// used when Text has none. Text only is used otherwise.
        /// </summary>
        private void UpdateText()
        {
            if ((ShowPercentage) && (Maximum != 0) && (Maximum != Minimum))
            {
                var nominator = (this.Value - this.Minimum);
                var denominator = (this.Maximum - this.Minimum);
                var fraction = (double)nominator / (double)denominator;
                var percentage = fraction * 100;
                // The percentage is measured from Minimum and rounded up: Value 3, Minimum 0 and
                // Maximum 7 give 42.86, shown as 43, so with empty Text the caption is "43%".
                var percentageStr = Math.Ceiling(percentage).ToString();
                if (Due.Utils.Due_StringUtils.HasContent(Text))
                {
                    RenderedText = string.Format(TextAndPercentageFormat, Text, percentageStr);
                }
                else
                {
                    RenderedText = string.Format(PercentageOnlyFormat, percentageStr);
                }
            }
            else
            {
                RenderedText = string.Format(TextOnlyFormat, Text);
            }

            // Invalidate queues a repaint so the new caption appears; without it the old text
            // stays until something else repaints the control.
            this.Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            System.Drawing.Graphics gfx = e.Graphics;

            if (gfx == null)
            {
                return;
            }
            // Subtracting one from width and height keeps the one-pixel border inside the client
            // area.
            using (Pen borderPen = new Pen(BorderColor, 1))
                gfx.DrawRectangle(borderPen, 0, 0, this.ClientSize.Width - 1, this.ClientSize.Height - 1);
            // The bar spans (Value - Minimum)/(Maximum - Minimum) of the width less four pixels for
            // border and margin, like the percentage: Value 50, Minimum 0, Maximum 100 and width 200
            // give 98 pixels.
            int barLength = (int)(((double)(Value - Minimum) / (double)(Maximum - Minimum)) * (this.ClientSize.Width - 4));
            // The BackColor layer starts one pixel in and the ForeColor layer two pixels in, with
            // the same length. This leaves a thin BackColor edge around the filled part, and the
            // area beyond the bar is not filled here.
            using (SolidBrush backBrush = new SolidBrush(BackColor))
                gfx.FillRectangle(backBrush, 1, 1, barLength, this.ClientSize.Height - 2);
            using (SolidBrush foreBrush = new SolidBrush(ForeColor))
                gfx.FillRectangle(foreBrush, 2, 2, barLength, this.ClientSize.Height - 4);
            // Only the three top alignments draw the caption; any other TextAlign value draws no
            // text.
            using (SolidBrush textBrush = new SolidBrush(TextColor))
            switch (TextAlign)
            {
                case ContentAlignment.TopLeft:
                    gfx.DrawString(RenderedText, this.Font, textBrush, this.ClientRectangle);
                    break;
                case ContentAlignment.TopCenter:
                    {
                        SizeF size = gfx.MeasureString(RenderedText, this.Font);
                        // Centres the measured text: with Width 200 and a 60-pixel caption the
                        // text box starts at 70.
                        int center = this.Width / 2 - ((int)size.Width / 2);
                        Rectangle orginalRectangle = this.ClientRectangle;
                        Rectangle centerdRectangle = new Rectangle(orginalRectangle.Left + center, this.ClientRectangle.Top, (int)size.Width, this.ClientRectangle.Height);
                        gfx.DrawString(RenderedText, this.Font, textBrush, centerdRectangle);
                    }
                    break;
                case ContentAlignment.TopRight:
                    {
                        SizeF size = gfx.MeasureString(RenderedText, this.Font);
                        // Places the text box flush with the right edge: Width 200 and a 60-pixel
                        // caption give a start of 140.
                        int rigth = this.Width - (int)size.Width;
                        Rectangle orginalRectangle = this.ClientRectangle;
                        Rectangle rigthRectangle = new Rectangle(orginalRectangle.Left + rigth, this.ClientRectangle.Top, (int)size.Width, this.ClientRectangle.Height);
                        gfx.DrawString(RenderedText, this.Font, textBrush, rigthRectangle);
                    }
                    break;
            }
        }
        #endregion
    }
}
