using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    ///     Small search engine box.
    /// </summary>
    [DefaultProperty("NameLabelText")]
    [ToolboxData("<{0}:MITEBEX_SearchEngineBox runat=server></{0}:MITEBEX_SearchEngineBox>")]
    public class MITEBEX_SearchEngineBox : MITEBEX_BaseBoxedWebControl
    {
        /// <summary>
        ///     The Submit event.
        /// </summary>
        [Category ("Action")]
        [Description ("Raised when the user clicks the search button.")]
        public event SearchEventHandler Submit
        {
            add
            {
                Events.AddHandler (EventSubmitKey, value);
            }
            remove
            {
                Events.RemoveHandler (EventSubmitKey, value);
            }
        }

        /// <summary>
        ///     Gets a boolean value that exposes if the body has content.
        /// </summary>
        [Bindable(false)]
        [Category("Appearance")]
        [Browsable(true)]
        [Localizable(false)]
        public override bool BodyHasContent
        {
            get { return true; }
        }

        /// <summary>
        ///     The SearchButtonImageUrl property.
        /// </summary>
        [Category("Appearance")]
        [Editor(
            "System.Web.UI.Design.ImageUrlEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a",
            typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [UrlProperty]
        [Bindable(true)]
        public virtual string SearchButtonImageUrl
        {
            get
            {
                EnsureChildControls();
                return _searchBTN.ImageUrl;
            }
            set
            {
                EnsureChildControls();
                _searchBTN.ImageUrl = value;
            }
        }

        /// <summary>
        ///     Gets the SearchButtonStyle property.
        /// </summary>
        [NotifyParentProperty(true)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [Category("Appearance")]
        [DefaultValue((string)null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Style SearchButtonStyle
        {
            get
            {
                if (_searchButtonStyle == null)
                {
                    _searchButtonStyle = new Style();
                    if (IsTrackingViewState)
                    {
                        ((IStateManager)_searchButtonStyle).TrackViewState();
                    }
                }

                return _searchButtonStyle;
            }
        }

        /// <summary>
        ///     Gets the SearchStringTBStyle property.
        /// </summary>
        [NotifyParentProperty(true)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [Category("Appearance")]
        [DefaultValue((string)null)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Style SearchStringTBStyle
        {
            get
            {
                if (_searchStringTBStyle == null)
                {
                    _searchStringTBStyle = new Style();
                    if (IsTrackingViewState)
                    {
                        ((IStateManager)_searchStringTBStyle).TrackViewState();
                    }
                }

                return _searchStringTBStyle;
            }
        }

        /// <summary>
        ///     Gets the CSS styles associated to the Text box control.
        /// </summary>
        [Localizable(false)]
        [Bindable(true)]
        [Browsable(true)]
        [DefaultValue("")]
        [Category("Appearance")]
        public CssStyleCollection TextBoxStyle
        {
            get
            {
                EnsureChildControls();
                return _searchStringTB.Style;
            }
        }

        /// <summary>
        ///     The CommandText property.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("")]
        [Bindable(true)]
        [Description("The command text.")]
        public string CommandText
        {
            get
            {
                EnsureChildControls();
                return _searchBTN.AlternateText;
            }
            set
            {
                EnsureChildControls();
                _searchBTN.AlternateText = value;
            }
        }

        /// <summary>
        ///     Saves any state that has been modified after the
        ///     <see cref="M:TrackViewState"/> method was invoked.
        /// </summary>
        /// <returns>
        ///     An object that reflects the modified state for this control.
        /// </returns>
        protected override object SaveViewState()
        {
            object[] state = new object[]
            {
                base.SaveViewState(),
                ((IStateManager)SearchButtonStyle).SaveViewState(),
                ((IStateManager)SearchStringTBStyle).SaveViewState(),
            };

            return state;
        }

        /// <summary>
        ///     Loads and restores any state that has been modified after the
        ///     <see cref="M:TrackViewState"/> method was invoked.
        /// </summary>
        /// <param name="savedState">
        ///     The saved state object collection to reaload the object from.
        /// </param>
        protected override void LoadViewState(object savedState)
        {
            object[] state =
                (object[])savedState;
            int i = 0;

            base.LoadViewState(state[i++]);
            ((IStateManager)SearchButtonStyle).LoadViewState(state[i++]);
            ((IStateManager)SearchStringTBStyle).LoadViewState(state[i++]);
        }

        /// <summary>
        ///     Handles the <see cref="E:Submit"/> event.
        /// </summary>
        /// <param name="e">
        ///     An <see cref="T:FenreTix.Classes.Controls.MITEBEX_SearchEngineBox.SearchEventArgs"/>
        ///     that contains the event data.
        /// </param>
        protected virtual void OnSubmit(SearchEventArgs e)
        {
            SearchEventHandler handler =
                (SearchEventHandler)Events[EventSubmitKey];
            if (handler != null)
            {
                handler(this, e);
            }
        }

        /// <summary>
        ///     Creates the child controls.
        /// </summary>
        protected override void CreateChildControls()
        {
            _searchStringTB = new TextBox();
            _searchStringTB.ID = "_searchStringTB1";
            _searchBTN = new ImageButton();
            _searchBTN.ID = "searchBTN1";
            _searchBTN.Click +=
                new ImageClickEventHandler(
                    searchBTN_Click);

            Controls.Add(_searchStringTB);
            Controls.Add(_searchBTN);

            base.CreateChildControls();
        }

        /// <summary>
        ///     Handles the click of the search button.
        /// </summary>
        /// <param name="sender">
        ///     The object that raised the event.
        /// </param>
        /// <param name="e">
        ///     An <see cref="T:System.Web.UI.ImageClickEventArgs"/> that contains the
        ///     event data.
        /// </param>
        private void searchBTN_Click(
            object sender,
            ImageClickEventArgs e)
        {
            OnSubmit(new SearchEventArgs(_searchStringTB.Text));
        }

        /// <summary>
        ///     Renders the box body to a given output.
        /// </summary>
        /// <param name="output">
        ///     The output to which the body will be rendered.
        /// </param>
        protected override void RenderBody(HtmlTextWriter output)
        {
            _searchStringTB.ApplyStyle(_searchStringTBStyle);
            _searchBTN.ApplyStyle(_searchButtonStyle);
            
            output.AddAttribute(
                HtmlTextWriterAttribute.Class, ContainerCssClass, false);
            output.RenderBeginTag(HtmlTextWriterTag.Div);
            _searchStringTB.RenderControl(output);
            _searchBTN.RenderControl(output);
            output.RenderEndTag();
        }

        /// <summary>
        /// Represents the method that handles the Submit event.
        /// </summary>
        public delegate void SearchEventHandler(
            object sender,
            SearchEventArgs e);

        /// <summary>
        ///     The event args for the search  engine box.
        /// </summary>
        public class SearchEventArgs : EventArgs
        {
            /// <summary>
            ///     Gets the search string.
            /// </summary>
            public string SearchString
            {
                get { return _searchString; }
            }

            /// <summary>
            ///     Creates a new SearchEventArgs instance.
            /// </summary>
            /// <param name="sS">The search string.</param>
            public SearchEventArgs(string sS)
            {
                _searchString = MITEBEX_Utils.SafeCastToString(sS);
            }

            /// <summary>
            ///     The searchString field.
            /// </summary>
            private readonly string _searchString = string.Empty;
        }

        ///<summary>
        ///     Gets the Submit key.
        ///</summary>
        private static readonly object EventSubmitKey = new object();

        ///<summary>
        ///     Gets the search string text box.
        ///</summary>
        private TextBox _searchStringTB;

        /// <summary>
        ///     Gets the search string textbox style.
        /// </summary>
        private Style _searchStringTBStyle;

        ///<summary>
        ///     Gets the search button.
        ///</summary>
        private ImageButton _searchBTN;

        /// <summary>
        ///     Gets the search button style.
        /// </summary>
        private Style _searchButtonStyle;

    }
}
