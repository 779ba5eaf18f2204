/*
 * Extends the standard ListBox with a description and a hint rendered above it. When either is
 * present, RenderControl wraps everything in an outer div, writes an inner div with the
 * description label and "(hint)", then the list box itself. The description is held in a child
 * Label created lazily by CreateChildControls, so every access first calls EnsureChildControls.
 * The hint, CSS settings and description text travel through view state in a fixed order.
 */
using System;
using System.ComponentModel;
using System.Web.UI.WebControls;
using System.Web.UI;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Web;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Controls {
	[
	ValidationProperty("SelectedItem"),
	SupportsEventValidation,
	ToolboxData("<{0}:MITEBEX_ListBox runat=server></{0}:MITEBEX_ListBox>")
	]
	public class MITEBEX_ListBox: ListBox, MITEBEX_IHasDescription, MITEBEX_IHasDescription<string>, MITEBEX_IHasHint, MITEBEX_IHasUIContainer {
		#region Fields
		private string _containerCssClass = String.Empty;
		private string _containerCssStyle = String.Empty;

		private string _descriptionCssClass = String.Empty;
		private string _descriptionCssStyle = String.Empty;

		private string _hint = String.Empty;
		#endregion

		#region " UIContainer Properties "

		#region " Css Class "
		[
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true),
		Localizable(false)
		]
		public string ContainerCssClass {
			get {
				return _containerCssClass;
			}
			set {
				_containerCssClass = MITEBEX_Utils.SafeCastToString(value);
			}
		}
		#endregion

		#region " Css Style "
		[
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true),
		Localizable(false)
		]
		public string ContainerCssStyle {
			get {
				return _containerCssStyle;
			}
			set {
				_containerCssStyle = MITEBEX_Utils.SafeCastToString(value);
			}
		}
		#endregion

		#region " Implementation "
		[
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true),
		Localizable(false)
		]
		public string DescriptionCssClass {
			get {
				return _descriptionCssClass;
			}
			set {
				_descriptionCssClass = MITEBEX_Utils.SafeCastToString(value);
			}
		}

		[
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true),
		Localizable(false)
		]
		public string DescriptionCssStyle {
			get {
				return _descriptionCssStyle;
			}
			set {
				_descriptionCssStyle = MITEBEX_Utils.SafeCastToString(value);
			}
		}
		#endregion

		#endregion

		#region " Description Properties "
		[
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true),
		Localizable(true),
		Browsable(true)
		]
		public string Hint {
			get {
				return _hint;
			}
			set {
				_hint = MITEBEX_Utils.SafeCastToString(value);
			}
		}

		#region " Interface Implementations "

		/// <summary>
		/// Stays null until CreateChildControls runs, which is why each accessor calls
		/// EnsureChildControls first. The label is not added to Controls, so this class renders it
		/// and saves its text in its own view state.
		/// </summary>
		private Label _lazyLabel = null;

		public string GetDescription() {
			this.EnsureChildControls();
			return _lazyLabel.Text;
		}

		public void SetDescription(String n) {
			this.EnsureChildControls();
			_lazyLabel.Text = MITEBEX_Utils.SafeCastToString(n);
		}
		#endregion

		[
		Category("Appearance"),
		DefaultValue(""),
		Bindable(true),
		Browsable(true),
		Localizable(true)
		]
		public string Description {
			get {
				return GetDescription();
			}
			set {
				SetDescription(value);
			}
		}
		#endregion

		#region Overrides
		public override void RenderControl(HtmlTextWriter writer) {
			this.EnsureChildControls();
			// Example: description "Colours" with hint "optional" gives an outer div, then an
			// inner div reading "Colours (optional)", then the list box. A hint alone gives
			// "(optional)". With neither, only the list box is written, with no divs.
			bool hasDescription = MITEBEX_Utils.HasReadableContent(_lazyLabel.Text);
			bool hasHint = MITEBEX_Utils.HasReadableContent(Hint);
			bool shouldRenderContainer = hasDescription || hasHint;
			if(shouldRenderContainer) {
				if(MITEBEX_Utils.HasReadableContent(_containerCssClass))
					writer.AddAttribute(HtmlTextWriterAttribute.Class, _containerCssClass, false);
				if(MITEBEX_Utils.HasReadableContent(_containerCssStyle))
					writer.AddAttribute(HtmlTextWriterAttribute.Style, _containerCssStyle, false);
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
			}
			// Uses the same condition as shouldRenderContainer, so the description div only ever
			// appears inside the outer container.
			if(hasDescription || hasHint) {
				#region " Description * "
				if(MITEBEX_Utils.HasReadableContent(_descriptionCssClass))
					writer.AddAttribute(HtmlTextWriterAttribute.Class, _descriptionCssClass, false);
				if(MITEBEX_Utils.HasReadableContent(_descriptionCssStyle))
					writer.AddAttribute(HtmlTextWriterAttribute.Style, _descriptionCssStyle, false);
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
				_lazyLabel.RenderControl(writer);
				if(hasHint) {
					// The space is added only when a description precedes the hint.
					if(hasDescription)
						writer.Write(" ");
					writer.Write("(" + this.Hint + ")");
				}
				writer.RenderEndTag();
				#endregion
			}
			base.RenderControl(writer);
			// Closes the outer div only when one was opened above.
			if(shouldRenderContainer) {
				writer.RenderEndTag();
			}
		}
		#endregion

		#region " Member Implementations "
		protected override void CreateChildControls() {
			_lazyLabel = new Label();
			// The id is derived from this control's ID plus "_label"; a control without an ID
			// gives just "_label".
			_lazyLabel.ID = this.ID + "_label";
			base.CreateChildControls();
		}
		#endregion

		#region " State "
		protected override object SaveViewState() {
			// GetDescription forces the child label to exist before its text is read. These seven
			// entries are read back by position in LoadViewState, which must follow the same
			// order.
			object[] state = new object[] {
					base.SaveViewState(),
					_hint,
					_containerCssClass,
					_containerCssStyle,
					_descriptionCssClass,
					_descriptionCssStyle,
					GetDescription(),
					};
			return state;
		}

		protected override void LoadViewState(Object savedState) {
			Object[] state = savedState as object[];
			int i = 0;
			base.LoadViewState(state[i++]);
			_hint = (string)state[i++];
			_containerCssClass = (string)state[i++];
			_containerCssStyle = (string)state[i++];
			_descriptionCssClass = (string)state[i++];
			_descriptionCssStyle = (string)state[i++];
			// SetDescription recreates the label if needed before restoring its text, since view
			// state can load before child controls exist.
			SetDescription((string)state[i++]);
		}
		#endregion
	}
}
