/*
 * Extends the ASP.NET TextBox with an optional caption block and an outer div. The caption block
 * holds a child label built from Description and the icon settings, plus a hint in parentheses.
 * Both the block and the div are written only when Description or Hint has readable content.
 * RenderControl opens the div, then RenderBody writes the caption and finally the input through
 * the base control's rendering. The label is built in CreateChildControls from the stored
 * description and icon fields. The extra strings survive postbacks through a positional view-state
 * array, and service lookups are forwarded to a shared system core host.
 */
using System;
using System.Web;
using System.Web.UI;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Services;
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.Utils;
using System.IO;

namespace FenreTix.Classes.Controls
{
	/// <summary>
	/// Boxed Text Box
	/// </summary>
	[ValidationProperty("Text")]
	[SupportsEventValidation]
	[ToolboxData("<{0}:MITEBEX_TextBox runat=server/>")]
	[System.ComponentModel.DefaultProperty("Text")]
	public class MITEBEX_TextBox : System.Web.UI.WebControls.TextBox, MITEBEX_ITextBox
	{
		private string _friendlyName = string.Empty;
		private string _hint = string.Empty;
		/// <summary>
		/// Stays null until CreateChildControls runs; RenderControl calls EnsureChildControls first
		/// so that RenderLabel finds it created.
		/// </summary>
		private MITEBEX_Label _lazyLabel;

		/// <summary>
		/// These four fields back IconCssClass, IconUrl, IconOnClick and Description, and are
		/// copied onto the child label when it is created.
		/// </summary>
		private string _lazyLabelIconCssClass;
		private string _lazyLabelIconUrl;
		private string _lazyLabelIconOnClick;
		private string _lazyLabelText;
		private string _containerCssClass = string.Empty;
		private string _containerCssStyle = string.Empty;
		private string _descriptionCssClass = string.Empty;
		private string _hintCssClass = string.Empty;
		private string _descriptionCssStyle = string.Empty;

		public bool IsBlank
		{
			// Whitespace-only text counts as blank, so "   " gives true.
			get { return this.Text.Trim() == string.Empty; }
		}

		[System.ComponentModel.Category("Misc")]
		[System.ComponentModel.Bindable(false)]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(false)]
		public MITEBEX_IWebSystemCore SystemCore
		{
			// Read from the static host on every access, so each lookup below sees whatever core
			// the host holds at that moment.
			get { return (MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore; }
		}
		/// <summary>
		/// Each lookup overload forwards to the system core and returns null when no core is set.
		/// </summary>
		public MITEBEX_IService FindService(FenreTix.Classes.Codes.MITEBEX_ICode c)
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
		public MITEBEX_IService FindService(Type t)
		{
			if (SystemCore != null)
				return SystemCore.FindService(t);
			return null;
		}

		#region MITEBEX_IServiceProvider Members

		public T FindService<T>() where  T:MITEBEX_IService
		{
			if (SystemCore != null)
				return SystemCore.FindService<T>();
			// With no core, this yields null for reference-type services.
			return default(T);
		}
		public MITEBEX_IService FindService(System.Predicate<MITEBEX_IService> match)
		{
			if (SystemCore != null)
				return SystemCore.FindService(match);
			return null;
		}
		#endregion

		[System.ComponentModel.Localizable(false)]
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.DefaultValue("")]
		public string ContainerCssClass
		{
			get
			{
				return _containerCssClass;
			}
			set
			{
				_containerCssClass = FenreTix.Classes.Utils.MITEBEX_Utils.SafeCastToString(value);
			}
		}
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Localizable(false)]
		public string ContainerCssStyle
		{
			get
			{
				return _containerCssStyle;
			}
			set
			{
				_containerCssStyle = FenreTix.Classes.Utils.MITEBEX_Utils.SafeCastToString(value);
			}
		}
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(false)]
		public string DescriptionCssClass
		{
			get
			{
				return _descriptionCssClass;
			}
			set
			{
				_descriptionCssClass = FenreTix.Classes.Utils.MITEBEX_Utils.SafeCastToString(value);
			}
		}
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(false)]
		public string HintCssClass
		{
			get
			{
				return _hintCssClass;
			}
			set
			{
				_hintCssClass = FenreTix.Classes.Utils.MITEBEX_Utils.SafeCastToString(value);
			}
		}
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.Localizable(false)]
		[System.ComponentModel.DefaultValue("")]
		public string DescriptionCssStyle
		{
			get
			{
				return _descriptionCssStyle;
			}
			set
			{
				_descriptionCssStyle = FenreTix.Classes.Utils.MITEBEX_Utils.SafeCastToString(value);
			}
		}
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Localizable(false)]
		public bool MustRenderContainer {
			get
			{
				// The outer div is written whenever a caption or hint is shown; for example,
				// Description "Name" with an empty Hint gives true.
				return MustRenderLabelHint || MustRenderLabel;
			}
		}
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Localizable(false)]
		public bool MustRenderLabelHint
		{
			get
			{
				return MITEBEX_Utils.HasReadableContent(Hint);
			}
		}
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Localizable(false)]
		public bool MustRenderLabel
		{
			get
			{
				// Tests the field behind Description, so the label and the container depend on the
				// description text alone, not on the icon settings.
				return MITEBEX_Utils.HasReadableContent ( _lazyLabelText ) ;
			}
		}

		#region MITEBEX_IHasFriendlyName Members

		[System.ComponentModel.Category("Misc")]
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(true)]
		[System.ComponentModel.Browsable(true)]
		public string FriendlyName
		{
			get { return _friendlyName; }
			set { _friendlyName = value; }
		}

		#endregion

		#region MITEBEX_IHasIcon Members

		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Browsable(true)]
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Localizable(true)]
		public string IconCssClass
		{
			// The icon properties only store values here; CreateChildControls passes them to the
			// label.
			get { return _lazyLabelIconCssClass; }
			set { _lazyLabelIconCssClass = value; }
		}
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(true)]
		[System.ComponentModel.Browsable(true)]
		public string IconUrl
		{
			get { return _lazyLabelIconUrl; }
			set { _lazyLabelIconUrl = value; }
		}
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.Browsable(true)]
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(true)]
		public string IconOnClick
		{
			get { return _lazyLabelIconOnClick; }
			set { _lazyLabelIconOnClick = value; }
		}

		#endregion

		#region MITEBEX_IHasDescription Members

		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(true)]
		[System.ComponentModel.Browsable(true)]
		public string Description
		{
			// The description is the label's text, not a separate element.
			get { return _lazyLabelText; }
			set { _lazyLabelText = MITEBEX_Utils.SafeCastToString(value); }
		}

		#endregion

		#region MITEBEX_IHasHint Members

		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(true)]
		[System.ComponentModel.Browsable(true)]
		public string Hint
		{
			get { return _hint; }
			set { _hint = MITEBEX_Utils.SafeCastToString(value); }
		}

		#endregion

		#region MITEBEX_ITextBox Members

		public double TextAsDouble
		{
			get
			{
				// Double.Parse uses the current culture and throws FormatException on text such as
				// "abc". The setter formats with the same culture, so 1.5 written here parses back
				// to 1.5.
				return Double.Parse(Text); 
			}
			set
			{
				Text = value.ToString();
			}
		}
		public int TextAsInt32
		{
			get { return Int32.Parse(Text); }
			set { Text = value.ToString(); }
		}
		public bool TextAsBoolean
		{
			// Boolean.Parse accepts "true" or "false" in any case, with surrounding whitespace;
			// the setter writes "True" or "False".
			get { return Boolean.Parse(Text); }
			set { Text = value.ToString(); }
		}

		#endregion

		#region MITEBEX_ILoadFromFile Members

		public void LoadFromFile(string fileName)
		{
			// Replaces Text with the whole file content.
			Text = File.ReadAllText(fileName);
		}

		#endregion
		#region MITEBEX_ISaveToFile Members
		public void SaveToFile(string fileName)
		{
			// Creates the file or overwrites an existing one with the current Text.
			File.WriteAllText(fileName, Text); 
		}
		#endregion

		#region MITEBEX_ILoadFromUrl Members
		public void LoadFromUrl(HttpServerUtility server, string fileUrl)
		{
			// MapPath turns a virtual path such as "~/data/note.txt" into a physical path, which
			// is then read like any local file.
			this.LoadFromFile(server.MapPath(fileUrl)); 
		}
		#endregion

		#region MITEBEX_ISaveToUrl Members
		public void SaveToUrl(HttpServerUtility server, string fileUrl)
		{
            this.SaveToFile(server.MapPath(fileUrl));
		}
		#endregion
		
		#region Renderizado EOM
		/// <summary>
		/// Renderer EOM+Boxed
		/// </summary>
		protected override void Render(HtmlTextWriter writer)
		{
			// Writes only the input element; RenderTextBox reaches this method through
			// base.RenderControl, after RenderControl has written the wrapper and caption.
			if (!Visible)
				return;
            base.Render(writer);
        }

		/// <summary>
		/// Renderer Boxed
		/// </summary>
		public override void RenderControl(HtmlTextWriter writer)
		{
            // Runs before the visibility check, so the child label exists even for hidden
            // controls.
            EnsureChildControls(); 

			if (!Visible)
				return; 

			// AddAttribute only queues the attributes; RenderBeginTag then applies them to the
			// div.
			if (this.MustRenderContainer )
			{
				if (MITEBEX_Utils.HasReadableContent(_containerCssClass))
					writer.AddAttribute(HtmlTextWriterAttribute.Class, _containerCssClass, false);
				if (MITEBEX_Utils.HasReadableContent(_containerCssStyle))
					writer.AddAttribute(HtmlTextWriterAttribute.Style, _containerCssStyle, false);
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
			}

            RenderBody(writer); 
			
			// The same property is checked here as when opening, so the end tag pairs with the div
			// written above.
			if (this.MustRenderContainer)
				writer.RenderEndTag();
		}
		protected virtual void RenderBody(HtmlTextWriter writer)
		{
			RenderLabelAndHint(writer);
			RenderTextBox(writer);
		}
		protected virtual void RenderLabelAndHint(HtmlTextWriter writer)
		{
			// When only Hint has content, the label is still rendered, with empty text, before the
			// hint span.
			if (MustRenderLabel || MustRenderLabelHint )
			{
				if (MITEBEX_Utils.HasReadableContent(_descriptionCssClass))
					writer.AddAttribute(HtmlTextWriterAttribute.Class, _descriptionCssClass, false);
				if (MITEBEX_Utils.HasReadableContent(_descriptionCssStyle))
					writer.AddAttribute(HtmlTextWriterAttribute.Style, _descriptionCssStyle, false);
				writer.RenderBeginTag(HtmlTextWriterTag.Div);

				this.RenderLabel(writer);
				if (MustRenderLabelHint )
					this.RenderHint(writer);
				writer.RenderEndTag();
			}
		}
		protected virtual void RenderLabel(HtmlTextWriter writer)
		{
			_lazyLabel.RenderControl(writer);
		}
		protected virtual void RenderHint(HtmlTextWriter writer)
		{
			// Writes a space between the label and the hint only when both are shown.
			if (MustRenderLabel)
				writer.Write(" "); 
			if (MITEBEX_Utils.HasReadableContent(HintCssClass))
				writer.AddAttribute(HtmlTextWriterAttribute.Class, HintCssClass, false);
			writer.RenderBeginTag(HtmlTextWriterTag.Span);
			// A Hint of "dd/mm/yyyy" is written as "(dd/mm/yyyy)" inside the span.
			writer.Write("(" + this.Hint + ")");
			writer.RenderEndTag();
		}
		protected virtual void RenderTextBox(HtmlTextWriter writer)
		{
			//Render TextBox 
			base.RenderControl(writer);
		}
		#endregion
		#region Parsing

		public MITEBEX_TextBox()
			: base()
		{
		}
		protected override void CreateChildControls()
		{
            _lazyLabel = new MITEBEX_Label();
            // With ID "txtName", the label gets ID "txtName_label".
            _lazyLabel.ID = this.ID + "_label"; 
			_lazyLabel.IconCssClass = _lazyLabelIconCssClass;
			_lazyLabel.IconUrl = _lazyLabelIconUrl;
			_lazyLabel.IconOnClick = _lazyLabelIconOnClick;
            _lazyLabel.Text = _lazyLabelText;
            this.Controls.Add(_lazyLabel);
            // The label is added before base.CreateChildControls runs.
            base.CreateChildControls();
        }
		public override string ToString()
		{
			// Example: FriendlyName "Name", ID "txtName" and Text "Ann" give "Text box 'Name'
			// (ID=txtName): Text='Ann'".
			return string.Format("Text box '{0}' (ID={1}): Text='{2}'", FriendlyName, ID, Text);
		}
		#endregion
		#region ViewState managment
		protected override object SaveViewState()
		{
			// The base state sits in slot 0, followed by eleven strings. LoadViewState reads the
			// slots by position in this exact order, so adding or moving a field means changing
			// both methods together.
			object[] o = new object[] {
				base.SaveViewState(),
				_friendlyName, 
				_hint, 
				_containerCssClass,
				_containerCssStyle, 
				_descriptionCssClass, 
				_hintCssClass, 
				_descriptionCssStyle,
				_lazyLabelText,
				_lazyLabelIconCssClass,
				_lazyLabelIconUrl,
				_lazyLabelIconOnClick,
			};
			return o;
		}
		protected override void LoadViewState(object savedState)
		{
			object[] o = (object[])savedState;
			int o_index = 0;
			// The base state is restored first, because slot 0 holds it; the index then walks the
			// fields in the order SaveViewState wrote them.
			base.LoadViewState(o[o_index++]);
			_friendlyName = (string)o[o_index++];
			_hint = (string)o[o_index++];
			_containerCssClass = (string)o[o_index++];
			_containerCssStyle = (string)o[o_index++];
			_descriptionCssClass = (string)o[o_index++];
			_hintCssClass = (string)o[o_index++];
			_descriptionCssStyle = (string)o[o_index++];
			_lazyLabelText = (string)o[o_index++];
			_lazyLabelIconCssClass = (string)o[o_index++];
			_lazyLabelIconUrl = (string)o[o_index++];
			_lazyLabelIconOnClick = (string)o[o_index++];
		}
		#endregion
	}
}
