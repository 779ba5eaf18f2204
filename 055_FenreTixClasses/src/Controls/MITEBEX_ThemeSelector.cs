/*
 * Lets the user pick a theme from an auto-postback radio button list inside a boxed control. Items
 * are identified by their text, both when the list is filled through ThemeNames and when a theme
 * is chosen through SelectedThemeName. The list's SelectedIndexChanged handler raises Submit. The
 * CSS class and skin ID properties write directly to the child list. When nothing is selected at
 * render time, the page's current theme is preselected.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
	[
	ToolboxData("<{0}:MITEBEX_ThemeSelector runat=\"server\"> </{0}:MITEBEX_ThemeSelector>"), 
	DefaultEvent("Submit"), 
	DefaultProperty("ThemeNames")
	]
    public class MITEBEX_ThemeSelector : MITEBEX_BaseBoxedWebControl
	{
		#region Private Instance Data

		private static readonly object EventSubmitKey = new object();

		private RadioButtonList themesList;
		
		#endregion

		#region Public Instance Properties

		[
		Description("The list of theme names."),
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true)
		]
		public string[] ThemeNames
		{
			get 
			{
				EnsureChildControls();
				// Returns a new array of item texts in list order on each call.
				var sb = new string[themesList.Items.Count];
				for (int i = 0; i < themesList.Items.Count; i++)
				{
					sb[i] = themesList.Items[i].Text;
				}
				return sb;
			}
			set 
			{
				EnsureChildControls();
				// Setting clears the list first. Items.Add(string) makes each item's text and
				// value the same theme name.
				themesList.Items.Clear();

				foreach (var themeName in value)
				{
					themesList.Items.Add(themeName);
				}
			}
		}

		[
		Description("The name of the selected theme."),
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true)
		]
		public string SelectedThemeName
		{
			get
			{
				EnsureChildControls();
				return themesList.SelectedItem == null ? string.Empty : themesList.SelectedItem.Text;
			}
			set
			{
				EnsureChildControls();
				for (int i = 0; i < themesList.Items.Count; i++)
				{
					// Matches on item text. If no item matches, the current selection stays; if
					// there are duplicates, the last match wins.
					if (themesList.Items[i].Text == value)
					{
						themesList.SelectedIndex = i;
					}
				}
			}
		}

		[
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(false)
		]
		public string ListCssClass
		{
			get 
			{
				EnsureChildControls();
				// Not stored in this control's fields; it reads from and writes to the child list,
				// which is created on demand.
				return themesList.CssClass;
			}
			set 
			{
				EnsureChildControls();
				themesList.CssClass = value;
			}
		}

		[
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(false)
		]
		public string ThemesSelectorSkinID
		{
			get 
			{
				EnsureChildControls();
				return themesList.SkinID;
			}
			set 
			{
				EnsureChildControls();
				themesList.SkinID = value;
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

		#region Public Instance Methods
		[Category("Appearance"), Bindable(false), Browsable(true), Localizable(false)]
		public override bool BodyHasContent
		{
			get
			{
				return true;
			}
		}
		#endregion

		#region State Management

		protected override object SaveViewState()
		{
			object baseState = base.SaveViewState();
			// The one-element array wraps only the base state; LoadViewState must unpack the same
			// layout.
			object[] newState = {baseState};
			return newState;
		}

		protected override void LoadViewState(object savedState)
		{
			object[] myState = (object[]) savedState;
			int nCurrentWorkingIndex = 0;            

			base.LoadViewState(myState[nCurrentWorkingIndex++]);
		}

		#endregion
		#region Protected Instance Methods

		protected virtual void OnSubmit(EventArgs e)
		{
			var handler = (EventHandler) Events[EventSubmitKey];
			if (handler != null)
			{
				handler(this, e);
			}
		}

		protected override void CreateChildControls()
		{
			themesList = new RadioButtonList();
			// The fixed ID lets the posted selection map back to this list on every postback, and
			// AutoPostBack submits as soon as the choice changes.
			themesList.ID = "themesList1";
			themesList.AutoPostBack = true;
			themesList.SelectedIndexChanged += themesList_SelectedIndexChanged;
			Controls.Add(themesList);

			base.CreateChildControls();
		}

		protected void themesList_SelectedIndexChanged(object sender, EventArgs e)
		{
			OnSubmit(EventArgs.Empty);
		}

		protected override void RenderBody(HtmlTextWriter output)
		{
			EnsureChildControls();
			// If no theme is selected yet, the item whose text equals Page.Theme is selected; when
			// no item matches, the list renders with no selection.
			if (!MITEBEX_Utils.HasReadableContent(SelectedThemeName) && Page != null)
			{
				SelectedThemeName = Page.Theme;
			}
			themesList.RenderControl(output);
		}
		#endregion
	}
}
