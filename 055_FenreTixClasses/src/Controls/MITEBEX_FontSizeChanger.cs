using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    ///     The font size changer. This webcontrol provides a set of links which will modify
    ///     the font size of a portable webpage and persist it inside a cookie.
    /// </summary>
    [ToolboxData("<{0}:MITEBEX_FontSizeChanger runat=server></{0}:MITEBEX_FontSizeChanger>")]
    public class MITEBEX_FontSizeChanger : MITEBEX_BaseBoxedWebControl
    {
        /// <summary>
        ///     Gets a boolean value that exposes if the body has content.
        /// </summary>
        [Localizable(false)]
        [Category("Appearance")]
        [Browsable(true)]
        [Bindable(false)]
        public override bool BodyHasContent
        {
            get { return true; }
        }

        /// <summary>
        ///     Gets or sets a value that can be used for using cookies (1) or not (0).
        /// </summary>
        [Localizable(false)]
        [Category("Misc")]
        [DefaultValue("")]
        [Browsable(true)]
        [Bindable(true)]
        public bool UseCookies
        {
            get { return _useCookies; }
            set
            {
                _useCookies = MITEBEX_Utils.SafeCastToBool(value, true);
            }
        }

        /// <summary>
        ///     Gets a value that can be used for using cookies (1) or not (0) by
        ///     javascript.
        /// </summary>
        [DefaultValue("")]
        [Category("Misc")]
        [Browsable(true)]
        public int UseCookiesInt
        {
            get { return MITEBEX_Utils.SafeCastToInt32(UseCookies); }
        }

        /// <summary>
        ///     Gets the SizeStep int.
        /// </summary>
        [DefaultValue("")]
        [Category("Misc")]
        [Browsable(true)]
        [Bindable(true)]
        [Localizable(false)]
        public int SizeStep
        {
            get { return _sizeStep; }
            set
            {
                _sizeStep =
                    MITEBEX_Utils.SafeCastToInt32(value, 1, 10);
            }
        }

        /// <summary>
        ///     Gets or sets the ResetText string.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        [Browsable(true)]
        [Bindable(true)]
        public string ResetText
        {
            get { return _resetText; }
            set
            {
                _resetText =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     Gets the encoded ResetText property.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public string EncodedResetText
        {
            get { return HttpUtility.HtmlEncode(ResetText); }
        }

        /// <summary>
        ///     Gets or sets the IncreaseText string.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        [Browsable(true)]
        [Bindable(true)]
        public string IncreaseText
        {
            get { return _increaseText; }
            set
            {
                _increaseText =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     Gets the encoded IncreaseText property.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public string EncodedIncreaseText
        {
            get { return HttpUtility.HtmlEncode(IncreaseText); }
        }

        /// <summary>
        ///     Gets or sets the DecreaseText string.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        [Browsable(true)]
        [Bindable(true)]
        public string DecreaseText
        {
            get { return _decreaseText; }
            set
            {
                _decreaseText =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     Gets the encoded DecreaseText property.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public string EncodedDecreaseText
        {
            get { return HttpUtility.HtmlEncode(DecreaseText); }
        }

        /// <summary>
        ///     Gets or sets the ResetCssClass string.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        [Browsable(true)]
        [Bindable(true)]
        public string ResetCssClass
        {
            get { return _resetCssClass; }
            set
            {
                _resetCssClass =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     Gets or sets the IncreaseCssClass string.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        [Browsable(true)]
        [Bindable(true)]
        public string IncreaseCssClass
        {
            get { return _increaseCssClass; }
            set
            {
                _increaseCssClass =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     Gets or sets the DecreaseCssClass string.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        [Browsable(true)]
        [Bindable(true)]
        public string DecreaseCssClass
        {
            get { return _decreaseCssClass; }
            set
            {
                _decreaseCssClass =
                    MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        ///     Gets the DecreaseLink property.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public string DecreaseLink
        {
            get
            {
                return
                    string.Format(
                        @"<a href=""JavaScript:if({0}_stepFontSizes){0}_stepFontSizes(-{1},{2});"">{3}</a>",
                        GetType().Name,
                        SizeStep,
                        UseCookiesInt,
                        EncodedDecreaseText);
            }
        }

        /// <summary>
        ///     Gets the IncreaseLink property.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public string IncreaseLink
        {
            get
            {
                return
                    string.Format(
                        @"<a href=""JavaScript:if({0}_stepFontSizes){0}_stepFontSizes({1},{2});"">{3}</a>",
                        GetType().Name,
                        SizeStep,
                        UseCookiesInt,
                        EncodedIncreaseText);
            }
        }

        /// <summary>
        ///     Gets the ResetLink property.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public string ResetLink
        {
            get
            {
                return
                    string.Format(
                        @"<a href=""JavaScript:if({0}_stepFontSizes){0}_stepFontSizes(0,{1});"">{2}</a>",
                        GetType().Name,
                        UseCookiesInt,
                        EncodedResetText);
            }
        }

        /// <summary>
        ///     Gets the number of visible buttons.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public int VisibleButtons
        {
            get
            {
                int result = 0;

                if (DecreaseButtonVisible)
                {
                    result++;
                }
                if (ResetButtonVisible)
                {
                    result++;
                }
                if (IncreaseButtonVisible)
                {
                    result++;
                }

                return result;
            }
        }

        /// <summary>
        ///     Gets the buttons widths.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public Unit ButtonsWidth
        {
            get
            {
                return Unit.Percentage(100 / VisibleButtons);
            }
        }

        /// <summary>
        ///     Gets a boolean value indicating whether the Decrease button should be visible.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public bool DecreaseButtonVisible
        {
            get { return !string.IsNullOrEmpty(DecreaseText); }
        }

        /// <summary>
        ///     Gets a boolean value indicating whether the Reset button should be visible.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public bool ResetButtonVisible
        {
            get { return !string.IsNullOrEmpty(ResetText); }
        }

        /// <summary>
        ///     Gets a boolean value indicating whether the Increase button should be visible.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        public bool IncreaseButtonVisible
        {
            get { return !string.IsNullOrEmpty(IncreaseText); }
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

                _increaseText,
                _decreaseText,
                _resetText,
                _increaseCssClass,
                _decreaseCssClass,
                _resetCssClass,
                _sizeStep,
                _useCookies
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
            object[] state =
                       (object[])savedState;
            int i = 0;

            base.LoadViewState(state[i++]);

            _increaseText = (string)state[i++];
            _decreaseText = (string)state[i++];
            _resetText = (string)state[i++];
            _increaseCssClass = (string)state[i++];
            _decreaseCssClass = (string)state[i++];
            _resetCssClass = (string)state[i++];
            _sizeStep = (int)state[i++];
            _useCookies = (bool)state[i++];
        }

        /// <summary>
        ///     Renders the Pre Render.
        /// </summary>
        /// <param name="e">
        ///     The arguments.
        /// </param>
        protected override void OnPreRender(EventArgs e)
        {
            // Insert the JS for the font size calculation.
            MITEBEX_UtilsWebControlsClientScript.RegisterControlClientScript(
                this,
                "FenbeLix.FenreTix.Resources.JS",
                true);

            base.OnPreRender(e);
        }

        /// <summary>
        ///     Renders the box links to a given output.
        /// </summary>
        /// <param name="output">
        ///     The output to which the links will be rendered.
        /// </param>
        protected override void RenderBody(HtmlTextWriter output)
        {
            if (VisibleButtons > 0)
            {
                output.AddAttribute(
                    HtmlTextWriterAttribute.Class,
                    ContainerCssClass,
                    false);
                output.RenderBeginTag(HtmlTextWriterTag.Table);
                output.RenderBeginTag(HtmlTextWriterTag.Tr);
                {
                    if (DecreaseButtonVisible)
                    {
                        if (!string.IsNullOrEmpty(DecreaseCssClass))
                        {
                            output.AddAttribute(
                                HtmlTextWriterAttribute.Class,
                                DecreaseCssClass,
                                false);
                        }

                        output.AddAttribute(
                            HtmlTextWriterAttribute.Width,
                            ButtonsWidth.ToString(),
                            false);
                        output.RenderBeginTag(HtmlTextWriterTag.Td);
                        output.Write(DecreaseLink);
                        output.RenderEndTag();
                    }

                    if (ResetButtonVisible)
                    {
                        if (!string.IsNullOrEmpty(ResetCssClass))
                        {
                            output.AddAttribute(
                                HtmlTextWriterAttribute.Class,
                                ResetCssClass,
                                false);
                        }

                        output.AddAttribute(
                            HtmlTextWriterAttribute.Width,
                            ButtonsWidth.ToString(),
                            false);
                        output.RenderBeginTag(HtmlTextWriterTag.Td);
                        output.Write(ResetLink);
                        output.RenderEndTag();
                    }

                    if (IncreaseButtonVisible)
                    {
                        if (!string.IsNullOrEmpty(IncreaseCssClass))
                        {
                            output.AddAttribute(
                                HtmlTextWriterAttribute.Class,
                                IncreaseCssClass,
                                false);
                        }

                        output.AddAttribute(
                            HtmlTextWriterAttribute.Width,
                            ButtonsWidth.ToString(),
                            false);
                        output.RenderBeginTag(HtmlTextWriterTag.Td);
                        output.Write(IncreaseLink);
                        output.RenderEndTag();
                    }
                }
                output.RenderEndTag();
                output.RenderEndTag();
            }
        }

        ///<summary>
        ///     Gets or sets the ResetText.
        ///</summary>
        private string _resetText = "R";

        ///<summary>
        ///     Gets or sets the IncreaseText.
        ///</summary>
        private string _increaseText = "+";

        ///<summary>
        ///     Gets or sets the DecreaseText.
        ///</summary>
        private string _decreaseText = "-";

        /// <summary>
        ///     Gets or sets the ResetCssClass.
        /// </summary>
        private string _resetCssClass = string.Empty;

        /// <summary>
        ///     Gets or sets the IncreaseCssClass.
        /// </summary>
        private string _increaseCssClass = string.Empty;

        /// <summary>
        ///     Gets or sets the DecreaseCssClass.
        /// </summary>
        private string _decreaseCssClass = string.Empty;

        /// <summary>
        ///     Gets or sets the SizeStep in piexels.
        /// </summary>
        private int _sizeStep = 1;

        /// <summary>
        ///     Gets or sets the UseCookies value.
        /// </summary>
        private bool _useCookies = true;
    }
}
