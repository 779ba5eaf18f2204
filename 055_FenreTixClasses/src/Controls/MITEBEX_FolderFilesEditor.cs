/*
 * Shows one MITEBEX_FileEditorBox per file path held in _fileNames and saves them all back on
 * request. Paths are appended by the AddFile methods or by a folder search. The list and the
 * editor style settings are persisted in view state, with the list stored as an XML string.
 * CreateChildControls builds an editor for each stored path, and OnPreRender adds editors for
 * paths appended later. Each editor loads its file as soon as it is created and takes an ID
 * derived from the hash of the full path. SaveData walks the child controls and has each editor
 * write its text back to its own file.
 */
using System;
using System.Security.Permissions;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.Collections.Generic;
using FenreTix.Classes.Xml;
using System.Collections.Specialized;
using System.IO;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.Controls
{
    [System.Web.UI.ToolboxData("<{0}:MITEBEX_FolderFilesEditor runat=server></{0}:MITEBEX_FolderFilesEditor>")]
    [DefaultProperty("Title")]
    public class MITEBEX_FolderFilesEditor : MITEBEX_BaseBoxedWebControl, MITEBEX_ISave, IPostBackDataHandler
    {
        #region Attributes & Props
        /// <summary>
        /// Ordered list of file paths; it is the source from which editors are built and is
        /// serialized to XML for view state.
        /// </summary>
        MITEBEX_XmlSerializableStringList _fileNames = new MITEBEX_XmlSerializableStringList();

        /// <summary>
        /// These style settings are copied into each editor at the moment it is created, so
        /// changing them later does not restyle editors that already exist.
        /// </summary>
        private string _editorsContainerCssClass = string.Empty;
        private string _editorsCssClass = string.Empty;
        private string _editorsTitleCssClass = string.Empty;
        private string _editorsBodyCssClass = string.Empty;
        private string _editorsFooterCssClass = string.Empty;
        string _editorsTextBoxSkinID = string.Empty;
        string _editorsTextBoxCssClass = string.Empty;
        /// <summary>
        /// Starts at one row per editor unless EditorsRows is set.
        /// </summary>
        int _editorsRows = 1;

        /// <summary>
        /// Left at the enum's default value, TextBoxMode.SingleLine, until EditorsTextMode is set.
        /// </summary>
        TextBoxMode _editorsTextMode;
        #endregion

        #region Methods
        private void AddNewEditor(string fN)
        {
            // FileInfo resolves a relative path to a full path, so the same file reached through
            // different spellings maps to the same FullName.
            FileInfo fi = new FileInfo(fN);

            AddNewEditor(fi);
        }


        /// <summary>
        /// If not existing, adds a new editor box for the specified file.
        /// </summary>
        /// <param name="fi"></param>
        /// <returns></returns>
        private MITEBEX_FileEditorBox AddNewEditor(FileInfo fi)
        {
            // The ID is set before the editor is added to Controls so that OnPreRender can find it
            // again under the path-derived ID; the file content is loaded right after the add.
            MITEBEX_FileEditorBox feb = new MITEBEX_FileEditorBox();
            feb.ID = GetEditorID(fi);
            feb.TextBoxSkinID = _editorsTextBoxSkinID;
            this.Controls.Add(feb);

            feb.LoadFromFile(fi.FullName);

            // The title shows the full path and the footer shows the file's last write time as
            // read when the editor is built.
            feb.Title = fi.FullName;
            feb.FooterText = "LastWriteTime=" + fi.LastWriteTime;
            feb.CssClass = _editorsCssClass;
            feb.TitleCssClass = _editorsTitleCssClass;
            feb.BodyCssClass = _editorsBodyCssClass;
            feb.ContainerCssClass = _editorsContainerCssClass;
            feb.FooterCssClass = _editorsFooterCssClass;
            feb.TextBoxCssClass = _editorsTextBoxCssClass;
            feb.Rows = _editorsRows;
            feb.TextMode = _editorsTextMode;

            return feb;
        }

        private string GetEditorID(string fN)
        {
            FileInfo fi = new FileInfo(fN);
            return GetEditorID(fi);
        }

        private string GetEditorID(FileInfo fi)
        {
            // The same full path always yields the same ID within a run, which is how OnPreRender
            // detects an existing editor; a negative hash gives an ID such as "njceditor_-1234".
            return "njceditor_" + fi.FullName.GetHashCode();
        }
        #endregion

        #region Misc Overrides
        protected override void CreateChildControls()
        {
            // Editors are created in list order, so they render in the order the paths were added.
            foreach (string fN in _fileNames)
            {
                AddNewEditor(fN);
            }

            base.CreateChildControls();
            return;
        }

        // called when the control must write its inner content (in the BODY tag)
        protected override void RenderBody(HtmlTextWriter writer)
        {
            // The body is exactly the wrapped editors produced by RenderChildren.
            RenderChildren(writer);
        }

        protected override void RenderChildren(HtmlTextWriter writer)
        {
            try
            {
                // Children that are not file editor boxes are skipped and produce no output.
                foreach (Control c in Controls)
                {
                    MITEBEX_FileEditorBox feb = c as MITEBEX_FileEditorBox;
                    if (feb == null)
                    {
                        continue;
                    }

                    RenderEditor(feb, writer);
                }
            }
            catch (Exception ex)
            {
                // Output already written for earlier editors stays in place; the exception text is
                // appended after it.
                writer.Write(this.ClientID + ":<br/>" + ex);
            }
        }

        private void RenderEditor(MITEBEX_FileEditorBox editor, HtmlTextWriter writer)
        {
            // Each wrapper div uses this control's ContainerCssClass, not the per-editor
            // EditorsContainerCssClass, and gets the id editor.ClientID + "_div".
            if (!string.IsNullOrEmpty(ContainerCssClass))
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Class, ContainerCssClass);
            }

            writer.AddAttribute(HtmlTextWriterAttribute.Id, editor.ClientID + "_div");
            writer.RenderBeginTag(HtmlTextWriterTag.Div);
            editor.RenderControl(writer);
            writer.RenderEndTag();
        }

        protected override object SaveViewState()
        {
            // Slot order is base state, file list XML, the five editor CSS classes, text mode,
            // skin ID, text box CSS class, rows; LoadViewState reads the same eleven slots in this
            // exact order.
            object[] state = {
                    base.SaveViewState(),
                    _fileNames.ToXmlDom().DocumentElement.OuterXml,
				    _editorsContainerCssClass,
				    _editorsCssClass,
				    _editorsTitleCssClass,
				    _editorsBodyCssClass,
				    _editorsFooterCssClass,
				    _editorsTextMode,
				    _editorsTextBoxSkinID,
				    _editorsTextBoxCssClass, 
                    _editorsRows
                };
            return state;
        }

        protected override void LoadViewState(object savedState)
        {
            object[] state = (object[])savedState;
            int ix= 0;
            base.LoadViewState(state[ix++]);
            // Rebuilds the path list from the XML written by SaveViewState before
            // CreateChildControls uses it.
            _fileNames.FromXmlString((string)state[ix++], MITEBEX_EncodingXml.None);
            _editorsContainerCssClass = (string)state[ix++];
            _editorsCssClass = (string)state[ix++];
            _editorsTitleCssClass = (string)state[ix++];
            _editorsBodyCssClass = (string)state[ix++];
            _editorsFooterCssClass = (string)state[ix++];
            // Unboxing casts require each slot to hold exactly the type saved, so inserting a slot
            // without updating both methods breaks every later cast.
            _editorsTextMode = (TextBoxMode)state[ix++];
            _editorsTextBoxSkinID = (string)state[ix++];
            _editorsTextBoxCssClass = (string)state[ix++];
            _editorsRows = (int)state[ix++];
        }

        protected override void RecreateChildControls()
        {
            EnsureChildControls();
        }

        protected override void OnPreRender(EventArgs e)
        {
            // files added after the editors were created, e.g. in an event handler, get their editor too
            foreach (string fN in _fileNames)
            {
                // A path whose hash-derived ID already exists is skipped, so a path gets a second
                // editor only if no control with that ID is found.
                if (FindControl(GetEditorID(fN)) == null)
                {
                    AddNewEditor(fN);
                }
            }

            base.OnPreRender(e);
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Each AddFiles overload and AddFile only extends the list; the matching editors are built
        /// later by CreateChildControls or OnPreRender.
        /// </summary>
        public void AddFiles(string[] fNames)
        {
            _fileNames.Add(fNames);
        }

        public void AddFiles(List<string> fNames)
        {
            _fileNames.Add(fNames);
        }

        public void AddFiles(MITEBEX_XmlSerializableStringList fNames)
        {
            _fileNames.Add(fNames);
        }

        public void AddFile(string fName)
        {
            _fileNames.Add(fName);
        }

        /// <summary>
        /// DirectoryInfo.GetFiles matches searchPattern either in the folder alone or in all
        /// subfolders, depending on option; each match is appended as a full path.
        /// </summary>
        public void AddFilesFromFolderBySearchPattern(string folderName, string searchPattern, SearchOption option)
        {
            DirectoryInfo di = new DirectoryInfo(folderName);
            FileInfo[] files = di.GetFiles(searchPattern, option);
            foreach (FileInfo fi in files)
            {
                _fileNames.Add(fi.FullName);
            }
        }
        #endregion

        #region MITEBEX_ISave

        /// <summary>
        /// Save mode and identity are passed through unchanged to every child editor, and each
        /// editor writes to the file it loaded.
        /// </summary>
        public void SaveData(MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            if (!CanSave)
            {
                throw new MITEBEX_SaveException(1225L, this, "Can't save the current object, " +
                    "because the serialization support doesn't allow to proceed: " + ToString());
            }
            // Only children that are file editor boxes are saved; an exception from one editor
            // stops the loop, leaving later editors unsaved.
            foreach (Control c in Controls)
            {
                MITEBEX_FileEditorBox feb = c as MITEBEX_FileEditorBox;
                if (feb == null)
                {
                    continue;
                }

                feb.SaveData(saveMode, identity);
            }
        }

        public bool CanSave
        {
            get { return true; }
        }
        #endregion

        #region IPostBackDataHandler Members

        /// <summary>
        /// The posted value is read but not used, and false is always returned, so this method
        /// never reports a change to the framework.
        /// </summary>
        public virtual bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            string postedValue = postCollection[postDataKey];
            return false;
        }

        public virtual void RaisePostDataChangedEvent()
        {
            this.OnChanged(EventArgs.Empty);
        }

        /// <summary>
        /// Raises the <c>Changed</c> event.
        /// </summary>
        /// <param name="e">An <see cref="EventArgs" /> that contains the event data.</param>
        /// <remarks>Overridden to raise change events on post-back.</remarks>
        protected virtual void OnChanged(EventArgs e)
        {
            // The null check covers the case of no subscribers.
            if (Changed != null)
            {
                Changed(this, e);
            }
        }

        public event System.EventHandler Changed;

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
        /// <summary>
        /// Gets or sets the rows.
        /// </summary>
        [Bindable(true)]
        [DefaultValue("")]
        [Localizable(true)]
        public int EditorsRows
        {
            get
            {
                return _editorsRows;
            }
            set
            {
                _editorsRows = value;
            }
        }
        /// <summary>
        /// Gets or sets the CSS class.
        /// </summary>
        [Bindable(true)]
        [DefaultValue("")]
        [Localizable(true)]
        public string EditorsTextBoxCssClass
        {
            get
            {
                return _editorsTextBoxCssClass;
            }
            set
            {
                _editorsTextBoxCssClass = value;
            }
        }
        /// <summary>
        /// Gets or sets the name of the skin.
        /// </summary>
        [Bindable(true)]
        [DefaultValue("")]
        [Localizable(true)]
        public string EditorsTextBoxSkinID
        {
            get
            {
                return _editorsTextBoxSkinID;
            }
            set
            {
                _editorsTextBoxSkinID = value;
            }
        }
        /// <summary>
        /// Gets or sets the text mode.
        /// </summary>
        [Bindable(true)]
        [DefaultValue("")]
        [Localizable(true)]
        public TextBoxMode EditorsTextMode
        {
            get
            {
                return _editorsTextMode;
            }
            set
            {
                _editorsTextMode = value;
            }
        }
        /// <summary>
        /// Gets or sets the CSS class.
        /// </summary>
        [Localizable(false)]
        [Bindable(true)]
        [Category("Appearance")]
        [DefaultValue("")]
        public string EditorsFooterCssClass
        {
            get
            {
                return _editorsFooterCssClass;
            }
            set
            {
                _editorsFooterCssClass = value;
            }
        }
        /// <summary>
        /// Gets or sets the CSS class.
        /// </summary>
        [Localizable(false)]
        [DefaultValue("")]
        [Bindable(true)]
        [Category("Appearance")]
        public string EditorsBodyCssClass
        {
            get
            {
                return _editorsBodyCssClass;
            }
            set
            {
                _editorsBodyCssClass = value;
            }
        }
        /// <summary>
        /// Gets or sets the CSS class.
        /// </summary>
        [Category("Appearance")]
        [Bindable(true)]
        [DefaultValue("")]
        [Localizable(false)]
        public string EditorsTitleCssClass
        {
            get
            {
                return _editorsTitleCssClass;
            }
            set
            {
                _editorsTitleCssClass = value;
            }
        }
        /// <summary>
        /// Gets or sets the CSS class.
        /// </summary>
        [Category("Appearance")]
        [Localizable(false)]
        [Bindable(true)]
        [DefaultValue("")]
        public string EditorsCssClass
        {
            get
            {
                return _editorsCssClass;
            }
            set
            {
                _editorsCssClass = value;
            }
        }
        /// <summary>
        /// Gets or sets the CSS class.
        /// </summary>
        [Bindable(true)]
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(false)]
        public string EditorsContainerCssClass
        {
            get
            {
                return _editorsContainerCssClass;
            }
            set
            {
                _editorsContainerCssClass = value;
            }
        }

        [Category("Behaviour")]
        [DefaultValue("")]
        [Bindable(true)]
        [Localizable(false)]
        public MITEBEX_XmlSerializableStringList FileNames
        {
            // Returns the live list rather than a copy, so paths added through it are persisted
            // and get editors just like those added through AddFile.
            get
            {
                return _fileNames;
            }
        }
    }
}
