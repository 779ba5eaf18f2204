/*
 * Hosts a single MITEBEX_TextBox child that edits the text of one file, inside the boxed frame of
 * the base control. The load and save methods create the child if needed and pass the work to it.
 * Each successful load or save then records the name in _currentFileName, and that name is kept in
 * view state across postbacks. SaveData writes the text box content back to that recorded name.
 * Every property is forwarded to the child after EnsureChildControls. On postback, LoadPostData
 * compares the posted text with Text, and a change is reported through TextChanged.
 */
using System;
using System.Security.Permissions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using FenreTix.Classes;
using System.Collections.Specialized;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    [System.Web.UI.ToolboxData("<{0}:MITEBEX_FileEditorBox runat=server></{0}:MITEBEX_FileEditorBox>")]
    [DefaultProperty("Text")]
    public class MITEBEX_FileEditorBox : MITEBEX_BaseBoxedWebControl, IPostBackDataHandler, MITEBEX_ITextBox, MITEBEX_ILoadFromFile, MITEBEX_ILoadFromUrl, MITEBEX_ISaveToFile, MITEBEX_ISaveToUrl, ITextControl, MITEBEX_IHasFriendlyName<string>, MITEBEX_ISave
    {
        /// <summary>
        /// Created only in CreateChildControls; every member that touches it calls
        /// EnsureChildControls first so it is never used while null.
        /// </summary>
        MITEBEX_TextBox tb;
        /// <summary>
        /// Name of the last file loaded or saved; empty until one of those methods runs, and
        /// restored from view state on postback.
        /// </summary>
        string _currentFileName = string.Empty;

        #region Overrides
        protected override void CreateChildControls()
        {
            tb = new MITEBEX_TextBox();
            // The child ID is derived from this control's ID, e.g. ID "notes" gives "notes_njctb",
            // so each editor's text box gets a distinct ID.
            tb.ID = ID + "_njctb";
            Controls.Add(tb);

            base.CreateChildControls();
            return;
        }

        // called when the control must write its inner content (in the BODY tag)
        protected override void RenderBody(HtmlTextWriter output)
        {

            // Any exception during rendering is written into the page as the client ID, a line
            // break and the exception text, instead of propagating.
            try
            {
                if (!string.IsNullOrEmpty(ContainerCssClass))
                {
                    output.AddAttribute(HtmlTextWriterAttribute.Class, ContainerCssClass);
                }

                // Attributes added to the writer apply to the next RenderBeginTag, so the class
                // and id must be added before the div is opened; the class is omitted when
                // ContainerCssClass is null or empty.
                output.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_njcfbc");
                output.RenderBeginTag(HtmlTextWriterTag.Div);
                tb.RenderControl(output);
                output.RenderEndTag();
            }
            catch (Exception ex)
            {
                output.Write(this.ClientID + ":<br/>" + ex);
            }
        }

        protected override object SaveViewState()
        {
            // Slot order is base state, then file name; LoadViewState reads the slots back by the
            // same running index, so both methods must change together.
            object[] state = {
                    base.SaveViewState(),
                    _currentFileName
                };
            return state;
        }

        protected override void LoadViewState(object savedState)
        {
            object[] state = (object[])savedState;
            int ix = 0;
            base.LoadViewState(state[ix++]);
            _currentFileName = (string)state[ix++];
        }

        protected override void RecreateChildControls()
        {
            // Only creates the children if they do not exist yet; an existing text box is kept
            // rather than rebuilt.
            EnsureChildControls();
        }
        #endregion

        #region MITEBEX_ILoadFromFile
        public void LoadFromFile(string fileName)
        {
            this.EnsureChildControls();
            tb.LoadFromFile(fileName);
            // Set after the child call, so if loading throws, the previously recorded name stays
            // in place.
            _currentFileName = fileName;
        }
        #endregion

        #region MITEBEX_ILoadFromUrl

        public void LoadFromUrl(HttpServerUtility server, string fileName)
        {
            this.EnsureChildControls();
            tb.LoadFromUrl(server, fileName);
            // The name is stored exactly as passed, not as a mapped physical path.
            _currentFileName = fileName;
        }
        #endregion

        #region MITEBEX_ISaveToFile

        public void SaveToFile(string fileName)
        {
            this.EnsureChildControls();
            tb.SaveToFile(fileName);
            _currentFileName = fileName;
        }
        #endregion

        #region MITEBEX_ISaveToUrl

        public void SaveToUrl(HttpServerUtility server, string fileName)
        {
            this.EnsureChildControls();
            tb.SaveToUrl(server, fileName);
            _currentFileName = fileName;
        }
        #endregion

        #region MITEBEX_ISave

        /// <summary>
        /// The save mode and identity are not used; the current text is written through SaveToFile
        /// to the name recorded by an earlier load or save, or restored from view state.
        /// </summary>
        public void SaveData(MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            if (!CanSave)
            {
                throw new MITEBEX_SaveException(1224L, this, "Can't save the current object, " +
                    "because the serialization support doesn't allow to proceed: " + ToString());
            }
            SaveToFile(_currentFileName);
        }

        public bool CanSave
        {
            get { return true; }
        }
        #endregion

        #region Others
        public string FriendlyName
        {
            get
            {
                EnsureChildControls();
                return tb.FriendlyName;
            }
        }
        #endregion


        #region ITextControl Members

    #region Properties

        [Bindable(true)]
        [DefaultValue("")]
        [Localizable(true)]
        [Editor("System.ComponentModel.Design.MultilineStringEditor,System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", typeof(System.Drawing.Design.UITypeEditor))]
        public string Text
        {
            get
            {
                this.EnsureChildControls();
                return tb.Text;
            }
            set
            {
                this.EnsureChildControls();
                tb.Text = value;
            }
        }

        /// <summary>
        /// Read-only; it changes only through the four load and save methods and through
        /// LoadViewState.
        /// </summary>
        [Category("Misc")]
        [DefaultValue("")]
        [Localizable(false)]
        [Bindable(true)]
        public string CurrentFileName
        {
            get
            {
                return _currentFileName;
            }
        }

        [Bindable(true)]

        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        public int Rows
        {
            get
            {
                this.EnsureChildControls();
                return tb.Rows;
            }
            set
            {
                this.EnsureChildControls();
                tb.Rows = value;
            }
        }

        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        [Bindable(true)]
        public string TextBoxCssClass
        {
            get
            {
                this.EnsureChildControls();
                return tb.CssClass;
            }
            set
            {
                this.EnsureChildControls();
                tb.CssClass = value;
            }
        }

        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        [Bindable(true)]
        public string TextBoxSkinID
        {
            get
            {
                this.EnsureChildControls();
                return tb.SkinID;
            }
            set
            {
                this.EnsureChildControls();
                tb.SkinID = value;
            }
        }


        [Bindable(true)]
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        public TextBoxMode TextMode
        {
            get
            {
                this.EnsureChildControls();
                return tb.TextMode;
            }
            set
            {
                this.EnsureChildControls();
                tb.TextMode = value;
            }
        }
        #endregion

        /// <summary>
        /// Raised by OnTextChanged when the framework calls RaisePostDataChangedEvent after
        /// LoadPostData reported a change.
        /// </summary>
        public event System.EventHandler TextChanged;

    #endregion

        #region BaseBoxedWebControl Members
        [Browsable(true)]
        [Bindable(false)]
        [Category("Appearance")]
        [Localizable(false)]
        public override bool BodyHasContent
        {
            get { return true; }
        }
        #endregion     
       

        #region IPostBackDataHandler Members

        /// <summary>
        /// Returns true when the posted value under postDataKey differs from Text, which makes the
        /// framework call RaisePostDataChangedEvent later. Example: Text "a" and posted "b" sets
        /// Text to "b" and returns true; posted "a" returns false. A missing key yields null, which
        /// differs from any non-null Text, so Text becomes null and true is returned.
        /// </summary>
        public virtual bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            string presentValue = Text;
            string postedValue = postCollection[postDataKey];
            if ((presentValue == null) || (!presentValue.Equals(postedValue)))
            {
                Text = postedValue;
                return true;
            }
            return false;
        }

        public virtual void RaisePostDataChangedEvent()
        {
            this.OnTextChanged(EventArgs.Empty);
        }

        protected virtual void OnTextChanged(EventArgs e)
        {
            // The null check covers the case of no subscribers.
            if (TextChanged != null)
            {
                TextChanged(this, e);
            }
        }


        #endregion
    }
}
