/*
 * The image button of the handheld forms: draws its image (the high resolution one on screens wider
 * than 240 pixels, when one is set, else the low resolution one), fitted inside ImagePadding when
 * AdaptImage is on, with its text over it: Text when set (callers change it at run time), else ButtonText.
 * A pressed button takes the pushed colours, a Checked one the checked background. A click raises Click
 * as any control does.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Due.CF.Components
{
    public class Due_ImageButton : Control, ISupportInitialize
    {
        private Image _lowResImage;
        private Image _highResImage;
        private string _buttonText = string.Empty;
        private bool _checked;
        private bool _pushed;

        public Due_ImageButton()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            BorderColor = Color.Black;
            PushedBorderColor = Color.Red;
            PushedBackgroundColor = Color.LightGray;
            CheckedBackgroundColor = Color.Orange;
            ImagePadding = 2;
            AdaptImage = true;
        }

        #region Control Specific Properties

        public Image LowResImage
        {
            get { return _lowResImage; }
            set { _lowResImage = value; Invalidate(); }
        }

        public Image HighResImage
        {
            get { return _highResImage; }
            set { _highResImage = value; Invalidate(); }
        }

        public string ButtonText
        {
            get { return _buttonText; }
            set { _buttonText = value ?? string.Empty; Invalidate(); }
        }

        public bool Checked
        {
            get { return _checked; }
            set { _checked = value; Invalidate(); }
        }

        public bool AdaptImage { get; set; }
        public int ImagePadding { get; set; }
        public Color BorderColor { get; set; }
        public Color PushedBorderColor { get; set; }
        public Color PushedBackgroundColor { get; set; }
        public Color CheckedBackgroundColor { get; set; }
        public BorderStyle BorderStyle { get; set; }

        /// <summary>
        /// The image drawn: the high resolution one on screens wider than 240 pixels, when set.
        /// </summary>
        private Image CurrentImage
        {
            get
            {
                if (_highResImage != null && Screen.PrimaryScreen.Bounds.Width > 240)
                {
                    return _highResImage;
                }
                return _lowResImage;
            }
        }

        #endregion

        public void BeginInit() { }

        public void EndInit() { Invalidate(); }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            _pushed = true;
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            _pushed = false;
            Invalidate();
        }

        protected override void OnTextChanged(System.EventArgs e)
        {
            base.OnTextChanged(e);
            Invalidate();
        }

        protected override void OnEnabledChanged(System.EventArgs e)
        {
            base.OnEnabledChanged(e);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            System.Drawing.Graphics gfx = e.Graphics;
            Color back = _pushed ? PushedBackgroundColor : _checked ? CheckedBackgroundColor : BackColor;
            gfx.Clear(back);

            Rectangle inner = new Rectangle(ImagePadding, ImagePadding, Width - 2 * ImagePadding, Height - 2 * ImagePadding);
            Image image = CurrentImage;
            if (image != null && inner.Width > 0 && inner.Height > 0)
            {
                Rectangle target;
                if (AdaptImage)
                {
                    // Scaled to fit inside the padding, keeping its proportions, and centred.
                    float scale = System.Math.Min((float)inner.Width / image.Width, (float)inner.Height / image.Height);
                    int w = (int)(image.Width * scale), h = (int)(image.Height * scale);
                    target = new Rectangle(inner.X + (inner.Width - w) / 2, inner.Y + (inner.Height - h) / 2, w, h);
                }
                else
                {
                    target = new Rectangle(inner.X + (inner.Width - image.Width) / 2, inner.Y + (inner.Height - image.Height) / 2, image.Width, image.Height);
                }
                if (Enabled)
                {
                    gfx.DrawImage(image, target);
                }
                else
                {
                    ControlPaint.DrawImageDisabled(gfx, image, target.X, target.Y, back);
                }
            }

            string text = string.IsNullOrEmpty(Text) ? _buttonText : Text;
            if (text.Length > 0)
            {
                using (var brush = new SolidBrush(Enabled ? ForeColor : SystemColors.GrayText))
                using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                {
                    gfx.DrawString(text, Font, brush, ClientRectangle, format);
                }
            }

            using (var pen = new Pen(_pushed ? PushedBorderColor : BorderColor))
            {
                gfx.DrawRectangle(pen, 0, 0, Width - 1, Height - 1);
            }
            base.OnPaint(e);
        }
    }
}
