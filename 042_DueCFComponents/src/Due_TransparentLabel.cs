/*
 * Draws its Text in ForeColor over whatever is behind it. OnPaintBackground is left empty so the
 * background is never erased, and OnPaint only draws the string.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Due.CF.Components
{
    public class Due_TransparentLabel : Control
    {
        #region Control Specific Properties
        public ContentAlignment TextAlign { get; set; }
        #endregion

        protected override void OnPaint(PaintEventArgs e)
        {
            System.Drawing.Graphics gfx = e.Graphics;
            // Only the three top alignments are drawn; any other TextAlign value leaves the label
            // blank.
            switch (TextAlign)
            {
                case ContentAlignment.TopLeft:
                    using (SolidBrush brush = new SolidBrush(ForeColor))
                        gfx.DrawString(Text, this.Font, brush, this.ClientRectangle);
                    break;
                case ContentAlignment.TopCenter:
                    {
                        SizeF size = gfx.MeasureString(Text, this.Font);
                        // Centres the measured text: a 60-pixel string in a 200-pixel control
                        // starts at 70.
                        int center = this.Width / 2 - ((int)size.Width / 2);
                        Rectangle orginalRectangle = this.ClientRectangle;
                        Rectangle centerdRectangle = new Rectangle(orginalRectangle.Left + center, this.ClientRectangle.Top, (int)size.Width, this.ClientRectangle.Height);
                        using (SolidBrush brush = new SolidBrush(ForeColor))
                            gfx.DrawString(Text, this.Font, brush, centerdRectangle);
                    }
                    break;
                case ContentAlignment.TopRight:
                    {
                        SizeF size = gfx.MeasureString(Text, this.Font);
                        // Right-aligns by starting at Width minus the text width: 200 - 60 = 140.
                        int rigth = this.Width - (int)size.Width;
                        Rectangle orginalRectangle = this.ClientRectangle;
                        Rectangle rigthRectangle = new Rectangle(orginalRectangle.Left + rigth, this.ClientRectangle.Top, (int)size.Width, this.ClientRectangle.Height);
                        using (SolidBrush brush = new SolidBrush(ForeColor))
                            gfx.DrawString(Text, this.Font, brush, rigthRectangle);
                    }

                    break;
            }
        }

        /// <summary>
        /// Left empty so the parent's pixels stay visible under the text.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
        }

    }
}
