/*
 * Extends the drop-down list so it can render inside an optional div, together with a description
 * label and a hint in parentheses, and lets pages look up services through the shared system core.
 * Styling and label settings are held in plain fields. SaveViewState packs them after the base
 * state into a twelve-slot array, and LoadViewState reads them back by position, so both lists
 * must stay in the same order. CreateChildControls copies the icon and description fields into an
 * inner label. RenderControl depends on that label, so it calls EnsureChildControls before
 * rendering the container, the label, the hint and finally the list itself.
 */
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Services;
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.Utils;
using System;
using System.ComponentModel;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
 
 
 
namespace FenreTix.Classes.Controls
{
    [ValidationProperty("SelectedItem")]
    [ToolboxData("<{0}:MITEBEX_DropDownList runat=server></{0}:MITEBEX_DropDownList>")]
    [SupportsEventValidation]
    public class MITEBEX_DropDownList : DropDownList,
        MITEBEX_IHasDescription,
        MITEBEX_IHasHint,
        MITEBEX_IHasUIContainer,
        MITEBEX_IHasIcon,
        MITEBEX_IHasWebSystemCore,
        MITEBEX_IServiceProvider,
        MITEBEX_IHasFriendlyName
    {
        /// <summary>
        /// Returns true if the content of this ddl is an blank.
        /// </summary>
        public bool IsBlank
        {
            get
            {
                // On a drop-down list Text is the selected item's value, so this is true when
                // nothing is selected or when the selected value is only whitespace.
                return this.Text.Trim() == string.Empty;
            }
        }

        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(false)]
        [Bindable(false)]
        [Browsable(false)]
        public MITEBEX_IWebSystemCore SystemCore
        {
            get
            {
                // Read from the static host on every access, so all instances share one core; each
                // FindService overload below null-checks it.
                return (MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore;
            }
        }

        /// <summary>
        /// Each lookup overload forwards to the system core. When no core is available it returns
        /// null, or default(T) for the generic overload, instead of throwing.
        /// </summary>
        public MITEBEX_IService FindService(MITEBEX_ICode c)
        {
            if (SystemCore != null)
                return SystemCore.FindService(c);
            return null;
        }

        public MITEBEX_IService FindService(string c)
        {
            if (SystemCore != null)
                return SystemCore.FindService(c);
            return null;
        }

        public MITEBEX_IService[] GetAttachedServices()
        {
            if (SystemCore != null)
                return SystemCore.GetAttachedServices();
            return null;
        }

        public MITEBEX_IService FindService(System.Type t)
        {
            if (SystemCore != null)
                return SystemCore.FindService(t);
            return null;
        }

        public T FindService<T>() where T : MITEBEX_IService
        {
            if (SystemCore != null)
                return SystemCore.FindService<T>();
            return default(T);
        }

        public MITEBEX_IService FindService(System.Predicate<MITEBEX_IService> match)
        {
            if (SystemCore != null)
                return SystemCore.FindService(match);
            return default(MITEBEX_IService);
        }

        #region [Persistent (but cached) Properties]

        /// <summary>
        /// The values in this region live in fields rather than ViewState, so they survive
        /// postbacks only through the array built in SaveViewState.
        /// </summary>
        [DefaultValue("")]
        [Bindable(true)]
        [Category("Appearance")]
        [Localizable(false)]
        public string ContainerCssClass
        {
            get
            {
                return _containerCssClass;
            }
            set
            {
                _containerCssClass = MITEBEX_Utils.SafeCastToString(value);
            }
        }

        [DefaultValue("")]
        [Bindable(true)]
        [Category("Appearance")]
        [Localizable(false)]
        public string ContainerCssStyle
        {
            get
            {
                return _containerCssStyle;
            }
            set
            {
                _containerCssStyle = MITEBEX_Utils.SafeCastToString(value);
            }
        }

        [DefaultValue("")]
        [Bindable(true)]
        [Category("Appearance")]
        [Localizable(false)]
        public string DescriptionCssClass
        {
            get
            {
                return _descriptionCssClass;
            }
            set
            {
                _descriptionCssClass = MITEBEX_Utils.SafeCastToString(value);
            }
        }

        [DefaultValue("")]
        [Bindable(true)]
        [Category("Appearance")]
        [Localizable(false)]
        public string HintCssClass
        {
            get
            {
                return _hintCssClass;
            }
            set
            {
                _hintCssClass = MITEBEX_Utils.SafeCastToString(value);
            }
        }

        [DefaultValue("")]
        [Bindable(true)]
        [Category("Appearance")]
        [Localizable(false)]
        public string DescriptionCssStyle
        {
            get
            {
                return _descriptionCssStyle;
            }
            set
            {
                _descriptionCssStyle = MITEBEX_Utils.SafeCastToString(value);
            }
        }

        #endregion

        #region [Private/Protected members]

        /// <summary>
        /// These fields start as empty strings; the label fields further down start as null.
        /// </summary>
        private string _friendlyName = string.Empty;

        private string _hint = string.Empty;

        private string _containerCssClass = string.Empty;

        private string _containerCssStyle = string.Empty;

        private string _descriptionCssClass = string.Empty;

        private string _hintCssClass = string.Empty;

        private string _descriptionCssStyle = string.Empty;

        #endregion

        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        public string FriendlyName
        {
            get
            {
                return _friendlyName;
            }
            set
            {
                // Unlike the other string setters, this stores the friendly name as given, without
                // passing it through SafeCastToString.
                _friendlyName = value;
            }
        }

        #region Label

        /// <summary>
        /// Created only in CreateChildControls, where the four fields after it are copied into it.
        /// Changes made to those fields after child controls exist do not reach this label.
        /// </summary>
        private MITEBEX_Label _lazyLabel;
        private string _lazyLabelIconCssClass;
        private string _lazyLabelIconUrl;
        private string _lazyLabelIconOnClick;
        private string _lazyLabelText;

        [DefaultValue("")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [Category("Appearance")]
        public string IconCssClass
        {
            get
            {
                return _lazyLabelIconCssClass;
            }
            set
            {
                _lazyLabelIconCssClass = value;
            }
        }

        /// <summary>
        /// Get/Set the Icon Url of the Label
        /// </summary>
        [DefaultValue("")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [Category("Appearance")]
        public string IconUrl
        {
            get
            {
                return _lazyLabelIconUrl;
            }
            set
            {
                _lazyLabelIconUrl = value;
            }
        }

        /// <summary>
        /// Get/Set the Icon onClick event of the Label
        /// </summary>
        [DefaultValue("")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [Category("Appearance")]
        public string IconOnClick
        {
            get
            {
                return _lazyLabelIconOnClick;
            }
            set
            {
                _lazyLabelIconOnClick = value;
            }
        }
        #endregion
 

        /// <summary>
        /// Get/Set the description of the Label
        /// </summary>
        [DefaultValue("")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [Category("Appearance")]
        public string Description
        {
            get
            {
                // The description is the label's text: it feeds _lazyLabelText, which is copied
                // into the inner label and decides MustRenderLabel.
                return _lazyLabelText;
            }
            set
            {
                _lazyLabelText = MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        /// Get/Set the hint shown beside the Label
        /// </summary>
        [DefaultValue("")]
        [Localizable(true)]
        [Bindable(true)]
        [Browsable(true)]
        [Category("Appearance")]
        public string Hint
        {
            get
            {
                return _hint;
            }
            set
            {
                _hint = MITEBEX_Utils.SafeCastToString(value);
            }
        }

        /// <summary>
        /// Returns true if this must render an UI container around the actual editor for this ctrl,
        /// that is when a Label or a Hint has to be rendered.
        /// </summary>
        [Category("Appearance")]
        [Localizable(false)]
        public bool MustRenderContainer
        {
            get
            {
                // True when either the hint or the description has readable content.
                // RenderLabelAndHint uses the same two tests, so whenever this outer div is
                // written, the inner description div is written as well.
                return MustRenderLabelHint || MustRenderLabel;
            }
        }

        /// <summary>
        /// Returns true if the Hint of the Label must be rendered
        /// </summary>
        [Category("Appearance")]
        [Localizable(false)]
        public bool MustRenderLabelHint
        {
            get
            {
                return MITEBEX_Utils.HasReadableContent(Hint);
            }
        }

        /// <summary>
        /// Returns true if the Label text must be rendered
        /// </summary>
        [Category("Appearance")]
        [Localizable(false)]
        public bool MustRenderLabel
        {
            get
            {
                return MITEBEX_Utils.HasReadableContent(_lazyLabelText);
            }
        }

        #region Binding helpers
        /// <summary>
        /// Returns the content of this textbox converted to double
        /// </summary>
        public double TextAsDouble
        {
            get
            {
                // Parses with the current culture, so a blank or non-numeric selection throws
                // FormatException. The setter also formats with the current culture; because Text
                // on a list selects by value, it selects the item whose value matches that string.
                return double.Parse(Text);
            }
            set
            {
                Text = value.ToString();
            }
        }

        /// <summary>
        /// Returns the content of this textbox converted to int
        /// </summary>
        public int TextAsInt32
        {
            get
            {
                // Same pattern for integers: int.Parse throws FormatException on blank text and
                // OverflowException outside the Int32 range, for example on "3000000000".
                return int.Parse(Text);
            }
            set
            {
                Text = value.ToString();
            }
        }

        /// <summary>
        /// Returns the content of this textbox converted to bool
        /// </summary>
        public bool TextAsBoolean
        {
            get
            {
                // bool.Parse accepts only "True" or "False", ignoring case and surrounding
                // whitespace. The setter writes those same forms, so a list used through this
                // property needs items with those values.
                return bool.Parse(Text);
            }
            set
            {
                Text = value.ToString();
            }
        }
        #endregion Binding helpers

        #region Input/Output helper functions
        /// <summary>
        /// Loads this control content from a file
        /// </summary>
        /// <param name="fileName">The full path to the file from where the content of this control will be read</param>
        public void LoadFromFile(string fileName)
        {
            // The whole file content becomes Text, which on a drop-down list selects the item with
            // that value; a trailing newline in the file stays part of the value that is matched.
            Text = File.ReadAllText(fileName);
        }

        /// <summary>
        /// Saves the content of this control to a file.
        /// </summary>
        /// <param name="fileName">The full path to the file where the content of "this" control will be saved into.</param>
        public void SaveToFile(string fileName)
        {
            File.WriteAllText(fileName, Text);
        }

        /// <summary>
        /// Loads the content of this control from a url.
        /// </summary>
        /// <param name="server">The instance of a Server object available in a page</param>
        /// <param name="fileUrl">The ~/relative url to the file where the content of "this" control will be loaded from.</param>
        public void LoadFromUrl(HttpServerUtility server, string fileUrl)
        {
            // MapPath turns the ~/ relative url into a physical path, and the file helper above
            // then does the reading; SaveToUrl below does the same for writing.
            LoadFromFile(server.MapPath(fileUrl));
        }

        /// <summary>
        /// Saves the content of this control to an url.
        /// </summary>
        /// <param name="server">The instance of a Server object available in a page</param>
        /// <param name="fileUrl">The ~/relative url to the file where the content of "this" control will be saved.</param>
        public void SaveToUrl(HttpServerUtility server, string fileUrl)
        {
            SaveToFile(server.MapPath(fileUrl));
        }
        #endregion Input/Output Helper Functions

        #region Rendering
        protected override void Render(HtmlTextWriter writer)
        {
            // This method is reached when RenderTextBox calls base.RenderControl, so the check
            // also covers callers that invoke Render directly.
            if (!Visible)
                return;
            base.Render(writer);
        }

        public override void RenderControl(HtmlTextWriter writer)
        {
            // Must run before anything is rendered, because RenderLabel uses the label that
            // CreateChildControls builds; without it that field could still be null.
            EnsureChildControls();
            if (!Visible)
                return;

            if (MustRenderContainer)
            {
                // Class and style attributes are queued on the writer and attach to the next begin
                // tag, which is the wrapping div.
                if (MITEBEX_Utils.HasReadableContent(_containerCssClass))
                    writer.AddAttribute(HtmlTextWriterAttribute.Class, _containerCssClass);

                if (MITEBEX_Utils.HasReadableContent(_containerCssStyle))
                    writer.AddAttribute(HtmlTextWriterAttribute.Style, _containerCssStyle);

                writer.RenderBeginTag(HtmlTextWriterTag.Div);
            }
            RenderBody(writer);
            // Evaluated again here and must give the same answer as above; otherwise the begin tag
            // and the end tag would not pair up.
            if (MustRenderContainer)
            {
                writer.RenderEndTag();
            }

        }

        protected virtual void RenderBody(HtmlTextWriter writer)
        {
            // The order sets the layout: the description block is written before the select
            // element.
            RenderLabelAndHint(writer);

            RenderTextBox(writer);

        }

        protected virtual void RenderLabelAndHint(HtmlTextWriter writer)
        {
            if (MustRenderLabel || MustRenderLabelHint)
            {
                // The description class and style go on the inner div that holds both the label
                // and the hint.
                if (MITEBEX_Utils.HasReadableContent(_descriptionCssClass))
                    writer.AddAttribute(HtmlTextWriterAttribute.Class, _descriptionCssClass);

                if (MITEBEX_Utils.HasReadableContent(_descriptionCssStyle))
                    writer.AddAttribute(HtmlTextWriterAttribute.Style, _descriptionCssStyle);

                writer.RenderBeginTag(HtmlTextWriterTag.Div);
                {
                    RenderLabel(writer);
                    if (MustRenderLabelHint)
                        RenderHint(writer);
                }
                writer.RenderEndTag();
            }
        }

        /// <summary>
        /// Relies on _lazyLabel already existing; it is reached only through RenderControl, after
        /// EnsureChildControls has run.
        /// </summary>
        protected virtual void RenderLabel(HtmlTextWriter writer)
        {
            _lazyLabel.RenderControl(writer);
        }

        protected virtual void RenderHint(HtmlTextWriter writer)
        {
            // A single space separates the label from the hint only when a label is written. For
            // example, a Hint of "optional" renders as a span containing "(optional)".
            if (MustRenderLabel)
                writer.Write(@" ");
            if (MITEBEX_Utils.HasReadableContent(HintCssClass))
                writer.AddAttribute(HtmlTextWriterAttribute.Class, HintCssClass);
            writer.RenderBeginTag(HtmlTextWriterTag.Span);
            writer.Write(String.Concat(@"(", Hint, @")"));
            writer.RenderEndTag();
        }

        protected virtual void RenderTextBox(HtmlTextWriter writer)
        {
            // Calls the base RenderControl rather than this class's override, so the container
            // logic does not run a second time; the base then produces the select element through
            // Render.
            base.RenderControl(writer);
        }
        #endregion

        #region Ctrl Routines
        protected override void CreateChildControls()
        {
            _lazyLabel = new MITEBEX_Label();
            // The label ID is derived from the control ID, so "ddlCountry" gives
            // "ddlCountry_label". The label is built here but not added to Controls.
            _lazyLabel.ID = ID + "_label";
            _lazyLabel.IconCssClass = _lazyLabelIconCssClass;
            _lazyLabel.IconUrl = _lazyLabelIconUrl;
            _lazyLabel.IconOnClick = _lazyLabelIconOnClick;
            _lazyLabel.Text = _lazyLabelText;
            base.CreateChildControls();
        }

        public override string ToString()
        {
            // Example: FriendlyName "Country", ID "ddlCountry" and selected value "IT" produce DDL
            // 'Country' (ID=ddlCountry): Text='IT'.
            return string.Format("DDL '{0}' (ID={1}): Text='{2}'",
                                 FriendlyName,
                                 ID, Text);
        }
        #endregion

        #region ViewState Shared State
        protected override object SaveViewState()
        {
            // The base state goes in slot 0, followed by the eleven field values in a fixed order.
            // LoadViewState reads the same positions, so any new field must be added at the same
            // place in both methods.
            var parentBag = base.SaveViewState();
            return new[]
                       {
                           parentBag, _friendlyName, _hint,
                           _containerCssClass, _containerCssStyle, _descriptionCssClass, _hintCssClass,_descriptionCssStyle,
                           _lazyLabelText, _lazyLabelIconCssClass, _lazyLabelIconUrl, _lazyLabelIconOnClick
                       };
        }

        protected override void LoadViewState(object savedState)
        {
            // Expects savedState to be the twelve-element array from SaveViewState: slot 0 goes to
            // the base, and slots 1 through 11 go to the fields.
            var stateBag = (object[])savedState;
            var i = 0;
            base.LoadViewState(stateBag[i++]);
            _friendlyName = (string)stateBag[i++];
            _hint = (string)stateBag[i++];
            _containerCssClass = (string)stateBag[i++];
            _containerCssStyle = (string)stateBag[i++];
            _descriptionCssClass = (string)stateBag[i++];
            _hintCssClass = (string)stateBag[i++];
            _descriptionCssStyle =(string) stateBag[i++];
            _lazyLabelText = (string)stateBag[i++];
            _lazyLabelIconCssClass = (string)stateBag[i++];
            _lazyLabelIconUrl = (string)stateBag[i++];
            // The last read does not advance the index, because nothing follows it.
            _lazyLabelIconOnClick = (string)stateBag[i];
        }
        #endregion
    }
}
