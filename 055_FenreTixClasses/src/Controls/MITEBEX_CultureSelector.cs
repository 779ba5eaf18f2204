/*
 * Lets the user pick a culture from an auto-postback drop-down list inside a boxed control and
 * shows a flag image for the selected culture. CultureNames fills the list: each item's value is
 * the culture name and its text is a native display name. SelectedCultureName reads and writes the
 * choice through that list. When the selection changes, the browser posts back, the list's
 * SelectedIndexChanged handler runs, and the control raises Submit. Appearance settings live in
 * private fields that travel through view state as a fixed-order array. FlagPosition decides
 * whether RenderTitle or RenderBody draws the flag.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
	[
	ToolboxData("<{0}:MITEBEX_CultureSelector runat=\"server\"> </{0}:MITEBEX_CultureSelector>"), 
	DefaultEvent("Submit"), 
	DefaultProperty("CultureName")
	]
    public class MITEBEX_CultureSelector : MITEBEX_BaseBoxedWebControl
    {
		#region Private Instance Data

		/// <summary>
		/// One static key is shared by every instance; it identifies Submit handlers in the
		/// control's Events list.
		/// </summary>
		private static readonly object EventSubmitKey = new object();

		/// <summary>
		/// Created in CreateChildControls, so each member that uses it calls EnsureChildControls
		/// first.
		/// </summary>
		private DropDownList culturesList;

		private string _flagsFolderUrl = string.Empty;
		private string _flagsFileNameExtension = "gif";
		private string _ddlCssClass = string.Empty;
		private string _textBeforeFlag = string.Empty;
		private string _textAfterFlag = string.Empty;
		private bool _hideWhenLessThanTwoCulturesAreInList = true;

		/// <summary>
		/// It is left uninitialized, so it starts at TitleRow, the enum's first member (0).
		/// </summary>
		private MITEBEX_FlagPosition _flagPosition;
		#endregion

		#region Public Instance Constructors
		public MITEBEX_CultureSelector()
		{
		}

		[Category("Appearance"), Bindable(false), Browsable(true), Localizable(false)]
		public override bool BodyHasContent
		{
			// Always true, so the base class treats the body as having content even when the list
			// is empty.
			get
			{
				return true;
			}
		}

		[
		Bindable(true),
		Category("Appearance"),
		DefaultValue(true),
		Themeable(true),
		Localizable(false)
		]
		public bool HideWhenLessThanTwoCulturesAreInList
		{
			get
			{
				return _hideWhenLessThanTwoCulturesAreInList;
			}
			set
			{
				_hideWhenLessThanTwoCulturesAreInList = value;
			}
		}

		[
		Bindable(true),
		Category("Appearance"),
		DefaultValue(MITEBEX_FlagPosition.TitleRow),
		Themeable(true),
		Localizable(false)
		]
		public MITEBEX_FlagPosition FlagPosition
		{
			get 
			{ 
				return _flagPosition; 
			}
			set 
			{
				_flagPosition = value;
			}
		}

		[
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Themeable(true),
		Localizable(false)
		]
		public string TextBeforeFlag
		{
			get 
			{ 
				return _textBeforeFlag; 
			}
			set 
			{
				_textBeforeFlag = value;
			}
		}

		[
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Themeable(true),
		Localizable(false)
		]
		public string TextAfterFlag
		{
			get 
			{ 
				return _textAfterFlag; 
			}
			set 
			{
				_textAfterFlag = value;
			}
		}
		[
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(false)
		]
		public string FlagsFileNameExtension
		{
			get 
			{
				return _flagsFileNameExtension; 
			}
			set 
			{
				_flagsFileNameExtension = value;
			}
		}

		[
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(false),
		Themeable(true)
		]
		public string FlagsFolderUrl
		{
			get 
			{ 
				return _flagsFolderUrl; 
			}
			set 
			{
				_flagsFolderUrl = value;
			}
		}

		[
		Description("The list of culture names."),
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true)
		]
		public string[] CultureNames
		{
			get 
			{
				// Returns a new array on each call, holding the item values (culture names) in
				// list order.
				EnsureChildControls();
				var sb = new string[culturesList.Items.Count];
				for (int i = 0; i < culturesList.Items.Count; i++)
				{
					sb[i] = culturesList.Items[i].Value;
				}
				return sb;
			}
			set 
			{
				// Setting replaces every existing item; a null array throws in the foreach.
				EnsureChildControls();
				culturesList.Items.Clear();

				foreach (var cultureName in value)
				{
					// An unknown culture name makes the CultureInfo constructor throw, and any
					// items added before it stay in the list.
					var ci = new CultureInfo(cultureName);
					// For a specific culture such as "de-DE", the parent "de" is passed first,
					// with "de-DE" as the fallback argument; a neutral culture passes itself. The
					// item text is the NativeName of the reference that GetFirstNotNullReference
					// returns.
					var name = ((CultureInfo)MITEBEX_Utils.GetFirstNotNullReference(ci.IsNeutralCulture ? ci : ci.Parent, ci)).NativeName;
					var item = new ListItem(name, cultureName);
					culturesList.Items.Add(item);
				}
			}
		}

		[
		Description("The selected culture."),
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true)
		]
		public CultureInfo SelectedCulture
		{
			get
			{
				// Returns null when nothing is selected; otherwise it builds a fresh CultureInfo
				// from the selected value on each call.
				return !string.IsNullOrEmpty(SelectedCultureName) ? new CultureInfo(SelectedCultureName) : null;
			}
		}

		[
		Description("The name of the selected culture."),
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true)
		]
		public string SelectedCultureName
		{
			get
			{
				EnsureChildControls();
				return culturesList.SelectedItem == null ? string.Empty : culturesList.SelectedItem.Value;
			}
			set
			{
				// Matches on item value. If no item matches, the current selection is kept; if
				// several match, the last one wins.
				EnsureChildControls();
				for (int i = 0; i < culturesList.Items.Count; i++)
				{
					if (culturesList.Items[i].Value == value)
					{
						culturesList.SelectedIndex = i;
					}
				}
			}
		}
		#endregion

		#region Events

		[
		Category("Action"),
		Description("Raised when the user clicks the button.")
		]
		public event EventHandler Submit
		{
			add
			{
				Events.AddHandler(EventSubmitKey, value);
			}
			remove
			{
				Events.RemoveHandler(EventSubmitKey, value);
			}
		}
		#endregion
		#region Public Instance Properties
		[
		DefaultValue(""),
		Category("Appearance"),
		Localizable(true),
		Bindable(true),
		Themeable(true),
		Browsable(true)
		]
		public string ImageURL
		{
			get 
			{
				// Recomputed from the current selection on every access; it is an empty string
				// when nothing is selected.
				return GetImageUrlForCulture(SelectedCultureName);
			}
		}

		[
		DefaultValue(""),
		Category("Appearance"),
		Localizable(true),
		Bindable(true),
		Themeable(true),
		Browsable(true)
		]
		public string ImageAlt
		{
			get 
			{
				return GetImageAltForCulture(SelectedCultureName);
			}
		}

		[
		DefaultValue(""),
		Category("Appearance"),
		Bindable(true),
		Themeable(true),
		Localizable(false)
		]
		public string SelectorCssClass
		{
			get 
			{ 
				return _ddlCssClass; 
			}
			set 
			{
				_ddlCssClass = value;
			}
		}

		#endregion

		#region State Management

		/// <summary>
		/// The array order must match LoadViewState exactly: the base state comes first, then each
		/// field in turn. A new field has to be added at the same position in both methods.
		/// </summary>
		protected override object SaveViewState()
		{
			object baseState = base.SaveViewState();
			object[] newState = {
				baseState,
				_flagsFolderUrl,
				_flagsFileNameExtension,
				_ddlCssClass,
				_textBeforeFlag,
				_textAfterFlag,
				_flagPosition,
				_hideWhenLessThanTwoCulturesAreInList
			};
			return newState;
		}

		protected override void LoadViewState(object savedState)
		{
			object[] myState = (object[])savedState;

			int nCurrentWorkingIndex = 0;

			base.LoadViewState(myState[nCurrentWorkingIndex++]);
			_flagsFolderUrl = myState[nCurrentWorkingIndex++] as string;
			_flagsFileNameExtension = myState[nCurrentWorkingIndex++] as string;
			_ddlCssClass = myState[nCurrentWorkingIndex++] as string;
			_textBeforeFlag = myState[nCurrentWorkingIndex++] as string;
			_textAfterFlag = myState[nCurrentWorkingIndex++] as string;
			// The enum and bool values are unboxed with direct casts, so these slots must hold
			// values of those exact types.
			_flagPosition  = (MITEBEX_FlagPosition)myState[nCurrentWorkingIndex++];
			_hideWhenLessThanTwoCulturesAreInList = (bool)myState[nCurrentWorkingIndex++];
		}

		#endregion
		#region Protected Instance Methods

		private string GetImageUrlForCulture(string cultureName)
		{
			if (string.IsNullOrEmpty(cultureName))
			{
				return string.Empty;
			}
			var ci = new CultureInfo(cultureName);
			return GetImageUrlForCulture(ci);
		}

		private string GetImageUrlForCulture(CultureInfo c)
		{
			if (c == null)
			{
				return string.Empty;
			}
			// With folder "~/flags", extension "gif" and culture "fr-FR", this joins "~/flags" and
			// "fr-FR.gif". c.Name gives the culture's canonical name.
			return MITEBEX_UrlPath.SimpleCombine(_flagsFolderUrl, c.Name + "." + _flagsFileNameExtension);
		}

		private static string GetImageAltForCulture(string cultureName)
		{
			if (string.IsNullOrEmpty(cultureName))
			{
				return string.Empty;
			}
			var ci = new CultureInfo(cultureName);
			return GetImageAltForCulture(ci);
		}

		private static string GetImageAltForCulture(CultureInfo c)
		{
			if (c == null)
			{
				return string.Empty;
			}

			// The alt text is the culture's own native name, so a specific culture such as "fr-FR"
			// gets its full native name, not just the language.
			return c.NativeName;
		}

		protected virtual void OnSubmit(EventArgs e)
		{
			// Reads the combined delegate stored under the shared key; it is null when no handler
			// is attached.
			var handler = (EventHandler) Events[EventSubmitKey];
			if (handler != null)
			{
				handler(this, e);
			}
		}

		protected override void CreateChildControls()
		{
			culturesList = new DropDownList();
			// The fixed ID keeps the list's posted value mapped to the same child on every
			// postback, which lets the selection and the change event be restored.
			culturesList.ID = "culturesList1";
			// AutoPostBack makes a selection change submit the form at once, which is what drives
			// Submit.
			culturesList.AutoPostBack = true;
			culturesList.SelectedIndexChanged += culturesList_SelectedIndexChanged;
			Controls.Add(culturesList);

			// The list is added before the base class creates its own children, so it sits first
			// in Controls.
			base.CreateChildControls();
		}

		protected void culturesList_SelectedIndexChanged(object sender, EventArgs e)
		{
			OnSubmit(EventArgs.Empty);
		}

		protected override void RenderTitle(HtmlTextWriter output)
		{
			output.Write(Title);
			// In TitleRow mode, the flag and its surrounding texts are written right after the
			// title text.
			if (FlagPosition == MITEBEX_FlagPosition.TitleRow)
			{
				RenderFlag(output, _textBeforeFlag, _textAfterFlag);
			}
		}

		private void RenderFlag(HtmlTextWriter output, string textBefore, string textAfter)
		{
			// The flag is drawn only when both the folder URL and the computed image URL pass
			// MITEBEX_Utils.HasReadableContent; otherwise the surrounding texts are skipped as
			// well.
			if (MITEBEX_Utils.HasReadableContent(_flagsFolderUrl) && MITEBEX_Utils.HasReadableContent(ImageURL))
			{
				if (!string.IsNullOrEmpty(textBefore))
				{
					output.Write(textBefore);
				}

				// HtmlTextWriter applies pending attributes to the next begin tag, so all three
				// have to be added before RenderBeginTag.
				output.AddAttribute(HtmlTextWriterAttribute.Src, ImageURL);
				output.AddAttribute(HtmlTextWriterAttribute.Alt, ImageAlt);
				output.AddAttribute(HtmlTextWriterAttribute.Onclick,@"JavaScript:window.open('http://wikipedia.org/wiki/ISO_639','ISO639');");
				output.RenderBeginTag(HtmlTextWriterTag.Img);
				output.RenderEndTag();

				if (!string.IsNullOrEmpty(textAfter))
				{
					output.Write(textAfter);
				}
			}
		}

		protected override void Render(HtmlTextWriter writer)
		{
            //if we have only one culture, then there's no need to render this control we
            //will have an empty dropdownlist
			if ((HideWhenLessThanTwoCulturesAreInList) && (CultureNames.Length <2))
				return;

			base.Render(writer);
		}
		protected override void RenderContents(HtmlTextWriter output)
		{
			RenderTitleRow(output);
			// A disabled control still renders its title and footer rows but hides the body row
			// that holds the list.
			if (this.Enabled)
			{
			RenderBodyRow(output);
			}
			RenderFooterRow(output);
		}

		protected override void RenderBody(HtmlTextWriter output)
		{
			// RenderBody can run before anything else has touched the list, so the child is
			// created here if needed.
			EnsureChildControls();
			if (FlagPosition == MITEBEX_FlagPosition.BodyRow)
			{
				// In BodyRow mode, a one-row borderless table splits the width 80/20: the list
				// goes left and the flag goes right.
				output.AddAttribute(HtmlTextWriterAttribute.Style, "padding:0px;margin:0px;width:100%;border:none 0px;");
				output.RenderBeginTag(HtmlTextWriterTag.Table);

				output.RenderBeginTag(HtmlTextWriterTag.Tr);

				output.AddAttribute(HtmlTextWriterAttribute.Style, "width:80%;text-align:left;");
				output.RenderBeginTag(HtmlTextWriterTag.Td);
				RenderCulturesList(output);
				output.RenderEndTag();

				output.AddAttribute(HtmlTextWriterAttribute.Style, "width:20%;text-align:right;");
				output.RenderBeginTag(HtmlTextWriterTag.Td);
				RenderFlag(output, _textBeforeFlag, _textAfterFlag);
				output.RenderEndTag();

				output.RenderEndTag();

				output.RenderEndTag();
			}
			else
			{
				// In TitleRow mode the body holds only the list, because RenderTitle has already
				// drawn the flag.
				RenderCulturesList(output);
			}
		}

		private void RenderCulturesList(HtmlTextWriter output)
		{
			// The CSS class is copied at render time, so any change to SelectorCssClass made
			// before rendering takes effect.
			culturesList.CssClass = _ddlCssClass;
			culturesList.RenderControl(output);
		}

		public enum MITEBEX_FlagPosition
		{
			TitleRow,
			BodyRow
		}
		#endregion
    }
}
