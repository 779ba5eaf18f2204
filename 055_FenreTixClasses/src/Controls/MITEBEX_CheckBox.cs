/*
 * Extends the standard check box with an optional container div, a description label that can
 * carry an icon, and a hint in parentheses, and exposes service lookup through the shared system
 * core host. Description and icon settings live in plain fields and are copied to the
 * MITEBEX_Label child when CreateChildControls runs, so the label reflects the values present at
 * that moment. RenderControl chooses the container, then RenderBody writes the description block
 * before the base check box markup; the protected virtual render steps let subclasses change each
 * part. All string settings travel through view state in one positional array.
 */
namespace FenreTix.Classes.Controls
{
    using System;
    using System.ComponentModel;
    using System.Web;
    using System.Web.UI;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.Services;
    using FenreTix.Classes.SystemCore;
    using FenreTix.Classes.Utils;

    [DefaultProperty("Text"),
    ToolboxData("<{0}:MITEBEX_CheckBox runat=server></{0}:MITEBEX_CheckBox>")]
    public class MITEBEX_CheckBox : System.Web.UI.WebControls.CheckBox, MITEBEX_IHasDescription, MITEBEX_IHasDescription<string>, MITEBEX_IHasHint, MITEBEX_IHasUIContainer, MITEBEX_IHasIcon, MITEBEX_IHasWebSystemCore, MITEBEX_IHasSystemCore<MITEBEX_IWebSystemCore>, MITEBEX_IServiceProvider, MITEBEX_IHasFriendlyName, MITEBEX_IHasFriendlyName<string>
	{
        private string _friendlyName = string.Empty;
        private string _hint = string.Empty;
        private string _containerCssClass = string.Empty;
        private string _containerCssStyle = string.Empty;
        private string _descriptionCssClass = string.Empty;
        private string _hintCssClass = string.Empty;
        private string _descriptionCssStyle = string.Empty;

        /// <summary>
        /// Built in CreateChildControls from the four _lazyLabel* fields below; rendering reaches
        /// it after EnsureChildControls.
        /// </summary>
        private MITEBEX_Label _lazyLabel;
        private string _lazyLabelIconCssClass;
        private string _lazyLabelIconUrl;
        private string _lazyLabelIconOnClick;
        private string _lazyLabelText;

        public bool IsBlank
        {
            // True when Text is empty or only whitespace, so "  " counts as blank.
            get { return Text.Trim() == string.Empty; }
        }

        [Localizable(false), Browsable(false), Bindable(false), Category("Misc"), DefaultValue("")]
        public MITEBEX_IWebSystemCore SystemCore
        {
            // Read on each access from the static MITEBEX_SystemCoreHost and cast to the web
            // variant; the FindService overloads below check it for null each time and then
            // delegate.
            get { return (MITEBEX_IWebSystemCore) MITEBEX_SystemCoreHost.SystemCore; }
        }

        /// <summary>
        /// Each lookup is passed straight to the system core; callers must handle a null result
        /// when no core is set.
        /// </summary>
        public MITEBEX_IService FindService(MITEBEX_ICode c)
        {
            return (SystemCore == null) ? null : SystemCore.FindService(c);
        }

        public MITEBEX_IService FindService(string c)
        {
            return (SystemCore == null) ? null : SystemCore.FindService(c);
        }

        public MITEBEX_IService[] GetAttachedServices()
        {
            return (SystemCore == null) ? null : SystemCore.GetAttachedServices();
        }

        public MITEBEX_IService FindService(Type t)
        {
            return (SystemCore == null) ? null : SystemCore.FindService(t);
        }

        public T FindService<T>()
            where T : MITEBEX_IService
        {
            // With no system core this returns default(T), which is null when T is a reference
            // type.
            return (SystemCore == null) ? default(T) : SystemCore.FindService<T>();
        }

        public MITEBEX_IService FindService(Predicate<MITEBEX_IService> match)
        {
            return (SystemCore == null) ? null : SystemCore.FindService(match);
        }
        [Bindable(true), Category("Appearance"), DefaultValue(""), Localizable(false)]
        public string ContainerCssClass
        {
            get { return _containerCssClass; }
            set { _containerCssClass = MITEBEX_Utils.SafeCastToString(value); }
        }

        [Bindable(true), Category("Appearance"), DefaultValue(""), Localizable(false)]
        public string ContainerCssStyle
        {
            get { return _containerCssStyle; }
            set { _containerCssStyle = MITEBEX_Utils.SafeCastToString(value); }
        }

        [Bindable(true), Category("Appearance"), DefaultValue(""), Localizable(false)]
        public string DescriptionCssClass
        {
            get { return _descriptionCssClass; }
            set { _descriptionCssClass = MITEBEX_Utils.SafeCastToString(value); }
        }
        [Bindable(true), Category("Appearance"), DefaultValue(""), Localizable(false)]
        public string HintCssClass
        {
            get { return _hintCssClass; }
            set { _hintCssClass = MITEBEX_Utils.SafeCastToString(value); }
        }

        [Bindable(true), Category("Appearance"), DefaultValue(""), Localizable(false)]
        public string DescriptionCssStyle
        {
            get { return _descriptionCssStyle; }
            set { _descriptionCssStyle = MITEBEX_Utils.SafeCastToString(value); }
        }

        [Category("Appearance"), Localizable(false)]
        public bool MustRenderContainer
        {
            // The container div is emitted when either the hint or the description has readable
            // content, the same test RenderLabelAndHint uses for the inner div.
            get { return MustRenderLabelHint || MustRenderLabel; }
        }

        [Category("Appearance"), Localizable(false)]
        public bool MustRenderLabelHint
        {
            get { return MITEBEX_Utils.HasReadableContent(Hint); }
        }

        [Category("Appearance"), Localizable(false)]
        public bool MustRenderLabel
        {
            // Tests the stored field rather than the label's Text, so it works before child
            // controls exist.
            get {return MITEBEX_Utils.HasReadableContent(_lazyLabelText); }
        }

        #region MITEBEX_IHasFriendlyName Members
        [Category("Misc"), Localizable(true), Bindable(true), DefaultValue(""), Browsable(true)]
        public string FriendlyName
        {
            get { return _friendlyName; }
            set { _friendlyName = value; }
        }

        #endregion
 
        #region MITEBEX_IHasDescription Members

        [Category("Appearance"), Localizable(true), Bindable(true), DefaultValue(""), Browsable(true)]
        public string IconCssClass
        {
            get { return _lazyLabelIconCssClass; }
            set { _lazyLabelIconCssClass = value; }
        }

        [Category("Appearance"), Localizable(true), Bindable(true), DefaultValue(""), Browsable(true)]
        public string IconUrl
        {
            get { return _lazyLabelIconUrl; }
            set { _lazyLabelIconUrl = value; }
        }

        [Category("Appearance"), Localizable(true), Bindable(true), DefaultValue(""), Browsable(true)]
        public string IconOnClick
        {
            get { return _lazyLabelIconOnClick; }
            set { _lazyLabelIconOnClick = value; }
        }

        [Category("Appearance"), Localizable(true), Bindable(true), DefaultValue(""), Browsable(true)]
        public string Description
        {
            get { return _lazyLabelText; }
            // Only the field changes here; the label receives the value in CreateChildControls.
            set { _lazyLabelText = MITEBEX_Utils.SafeCastToString(value); }
        }

        [Category("Appearance"), Localizable(true), Bindable(true), DefaultValue(""), Browsable(true)]
        public string Hint
        {
            get { return _hint; }
            set { _hint = MITEBEX_Utils.SafeCastToString(value); }
        }
        #endregion

        public double TextAsDouble
        {
            // Double.Parse uses the current culture and throws on text that is not a number; the
            // setter writes with the same culture, so a value such as 3.5 round-trips as long as
            // the culture does not change between calls.
            get { return Double.Parse(Text); }
            set { Text = value.ToString(); }
        }
        
        public int TextAsInt32
        {
            get { return Int32.Parse(Text); }
            set { Text = value.ToString(); }
        }

        public bool TextAsBoolean
        {
            // Boolean.Parse accepts "true" or "false" in any letter case, ignoring surrounding
            // whitespace, and throws otherwise; the setter writes "True" or "False".
            get { return Boolean.Parse(Text); }
            set { Text = value.ToString(); }
        }

        public void LoadFromFile(string fileName)
        {
            // Replaces Text with the whole file content; file system exceptions from ReadAllText
            // propagate to the caller.
            Text = System.IO.File.ReadAllText(fileName);
        }

        public void SaveToFile(string fileName)
        {
            System.IO.File.WriteAllText(fileName, Text);
        }

        public void LoadFromUrl(HttpServerUtility server, string fileUrl)
        {
            // MapPath turns an application-relative path such as "~/texts/a.txt" into a physical
            // path before the file call.
            LoadFromFile(server.MapPath(fileUrl));
        }

        public void SaveToUrl(HttpServerUtility server, string fileUrl)
        {
            SaveToFile(server.MapPath(fileUrl));
        }

        protected override void Render(HtmlTextWriter writer)
        {
            // Hidden check boxes write no base markup here.
            if (!Visible) return;
            base.Render(writer);
        }

        public override void RenderControl(HtmlTextWriter writer)
        {
            // Child controls are ensured before the visibility test, so the label exists whenever
            // any part renders.
            EnsureChildControls();
            if (!Visible) return;

            // Read once and reused for the end tag, keeping the opening and closing div in step.
            var renderContainer = MustRenderContainer;
            if (renderContainer)
            {
                if (MITEBEX_Utils.HasReadableContent(_containerCssClass)) writer.AddAttribute(HtmlTextWriterAttribute.Class, _containerCssClass);
                if (MITEBEX_Utils.HasReadableContent(_containerCssStyle)) writer.AddAttribute(HtmlTextWriterAttribute.Style, _containerCssStyle);
                writer.RenderBeginTag(HtmlTextWriterTag.Div);
            }

            RenderBody(writer);
            if (renderContainer) writer.RenderEndTag();
        }

        protected virtual void RenderBody(HtmlTextWriter writer)
        {
            // This order sets the markup: the description block comes first, then the base check
            // box markup, both inside the container div.
            RenderLabelAndHint(writer);
            RenderTextBox(writer);
        }

        protected virtual void RenderLabelAndHint(HtmlTextWriter writer)
        {            
            if (MustRenderLabel || MustRenderLabelHint)
            {
                if (MITEBEX_Utils.HasReadableContent(_descriptionCssClass)) writer.AddAttribute(HtmlTextWriterAttribute.Class, _descriptionCssClass);
                if (MITEBEX_Utils.HasReadableContent(_descriptionCssStyle)) writer.AddAttribute(HtmlTextWriterAttribute.Style, _descriptionCssStyle);
            
                // The description CSS class and style go on this inner div, separate from the
                // container's.
                writer.RenderBeginTag(HtmlTextWriterTag.Div);
                
                RenderLabel(writer);
                if(MustRenderLabelHint) RenderHint(writer);
                
                writer.RenderEndTag();
            }
        }

        protected virtual void RenderLabel(HtmlTextWriter writer)
        {
            _lazyLabel.RenderControl(writer);
        }

        protected virtual void RenderHint(HtmlTextWriter writer)
        {
            // A single space separates label and hint only when a label is rendered; with
            // Description "Agree" and Hint "required" the block reads label, space, then a span
            // holding "(required)".
            if(MustRenderLabel) writer.Write(" ");
            // Queued before RenderBeginTag so the class lands on the span.
            if(MITEBEX_Utils.HasReadableContent(HintCssClass)) writer.AddAttribute(HtmlTextWriterAttribute.Class, HintCssClass);
            writer.RenderBeginTag(HtmlTextWriterTag.Span);
            writer.Write("(" + Hint + ")");
            writer.RenderEndTag();
        }

        protected virtual void RenderTextBox(HtmlTextWriter writer)
        {
            // Calls the base RenderControl, which writes the standard check box markup.
            base.RenderControl(writer);
        }

        protected override void CreateChildControls()
        {
            // Copies the icon and text settings into the new label; its ID follows this control's
            // ID, so "agree" gives "agree_label".
            _lazyLabel = new MITEBEX_Label { ID = ID + "_label" };
            _lazyLabel.IconCssClass = _lazyLabelIconCssClass;
            _lazyLabel.IconUrl = _lazyLabelIconUrl;
            _lazyLabel.IconOnClick = _lazyLabelIconOnClick;
            _lazyLabel.Text = _lazyLabelText;
            base.CreateChildControls();
        }

        public override string ToString()
        {
            return String.Format("CheckBox '{0}' (ID={1}): Text='{2}'", FriendlyName, ID, Text);
        }

        #region View state
        protected override object SaveViewState()
        {
            // Twelve slots: base state first, then the eleven string fields; LoadViewState reads
            // them by the same positions, so adding or reordering a field means changing both
            // methods.
            object[] obj = 
            { 
                base.SaveViewState(),
                _friendlyName,
                _hint,
                _containerCssClass,
                _containerCssStyle,
                _descriptionCssClass,
                _hintCssClass,
                _descriptionCssStyle,
                _lazyLabelIconCssClass,
                _lazyLabelIconUrl,
                _lazyLabelIconOnClick,
                _lazyLabelText
            };
            return obj;
        }

        protected override void LoadViewState(object savedState)
        {
            object[] o = (object[])savedState;

            int i = 0;

            // The index walks the array in save order; a field read out of turn would take another
            // field's value.
            base.LoadViewState(o[i++]);

            _friendlyName = (string)o[i++];
            _hint = (string)o[i++];
            _containerCssClass = (string)o[i++];
            _containerCssStyle = (string)o[i++];
            _descriptionCssClass = (string)o[i++];
            _hintCssClass = (string)o[i++];
            _descriptionCssStyle = (string)o[i++];
            _lazyLabelIconCssClass = (string)o[i++];
            _lazyLabelIconUrl = (string)o[i++];
            _lazyLabelIconOnClick = (string)o[i++];
            _lazyLabelText = (string)o[i++];
        }
        #endregion
	}
}
