/*
 * Extends the standard Label so its text can be shown as plain text, a link, a popup, a hidden
 * block opened on click, a script link, or content fetched from TextSourceUri. The fetch happens
 * either on the server during render or in the browser. TextBehaviour picks the path: OnPreRender
 * registers client scripts for the two asynchronous modes, and RenderContents writes an optional
 * description span and then hands off to one RenderContentsAs... method. Icon, description,
 * activation text and source URI are carried across postbacks in an object array. SaveViewState
 * and LoadViewState must keep that array in the same order.
 */
using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Drawing.Design;
using FenreTix.Classes.Utils;
using log4net;
using FenreTix.Classes.Web;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Controls {
	[ToolboxData( "<{0}:MITEBEX_Label runat=\"server\" Text=\"Label\"></{0}:MITEBEX_Label>" ),
	DefaultProperty("Text"),
	ParseChildren( false ),
	Designer( "System.Web.UI.Design.WebControls.LabelDesigner, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a" ),
	ControlBuilderAttribute(typeof(LabelControlBuilder)),
	ControlValueProperty("Text"),
	DataBindingHandler("System.Web.UI.Design.TextDataBindingHandler, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
	]
	public class MITEBEX_Label: Label, MITEBEX_ILabel, MITEBEX_IHasDescription, MITEBEX_IHasDescription<string>, MITEBEX_IHasHint, MITEBEX_IHasIcon {
		/// <summary>
		/// Selects how Text and TextSourceUri are turned into markup. The three asynchronous and
		/// synchronous text modes use TextSourceUri. The URL, script and hidden modes use Text and
		/// show ActivationText as the clickable part.
		/// </summary>
		public enum MITEBEX_LabelTextBehaviour {
			StaticText,
			StaticAsynchronousText,
			DynamicAsynchronousText,
			DynamicSynchronousText,
			DynamicHiddenText,
			PopupUrl,
			RedirectionUrl,
			JavaScriptCode,
			JavaScriptInjectionFunctionName
		}

		//Private Fields
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_Label));

		#region Fields

		#region Behaviour

		/// <summary>
		/// StaticText writes the icon followed by Text, so a label works like a plain Label until
		/// this is changed.
		/// </summary>
		private MITEBEX_LabelTextBehaviour _textBehaviour = MITEBEX_LabelTextBehaviour.StaticText;

		#endregion

		#region Description

		private string _descriptionHint = String.Empty;
		private string _description = String.Empty;
		private string _descriptionCssClass = String.Empty;

		#endregion

		#region Icon

		private string _iconCssClass = String.Empty;
		private string _iconUri = String.Empty;
		private string _iconOnClick = String.Empty;

		#endregion

		#region Base Uri

		/// <summary>
		/// Starts as about:blank, which RendersVisibleContent treats as having no source, so a
		/// fresh label never counts its URI as content.
		/// </summary>
		private Uri _textSourceUri = new Uri( "about:blank" );

		#endregion

		#region Activation

		/// <summary>
		/// Link text for every mode that renders an anchor. The constructor sets only
		/// DefaultActivationText, so this stays "[HELP]" until ActivationText is assigned.
		/// </summary>
		private string _activationText = "[HELP]";

		#endregion

		#endregion

		#region Properties

		#region Icon
		[
		Bindable(true),
		Browsable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(true)
		]
		public string IconCssClass {
			get {
				return _iconCssClass;
			}
			set {
				_iconCssClass = value;
			}
		}

		[
		Browsable(true),
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Editor("System.Web.UI.Design.UrlEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", typeof(UITypeEditor)),
		Localizable(true)
		]
		public string IconUrl {
			get {
				return _iconUri;
			}
			set {
				_iconUri = value;
			}
		}

		[
		Browsable(true),
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(true)
		]
		public string IconOnClick {
			get {
				return _iconOnClick;
			}
			set {
				_iconOnClick = value;
			}
		}
		#endregion

		#region Description

		[
		Bindable(true),
		Browsable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(true)
		]
		public string Hint {
			get {
				return _descriptionHint;
			}
			set {
				// Goes through MITEBEX_Utils.SafeCastToString, the same conversion SetDescription
				// applies to the description.
				_descriptionHint = MITEBEX_Utils.SafeCastToString(value);
			}
		}

		#region Interface Implementations

		public string GetDescription() {
			return _description;
		}

		public void SetDescription(String n) {
			_description = MITEBEX_Utils.SafeCastToString(n);
		}
		#endregion

		[
		Bindable(true),
		Browsable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(true)
		]
		public string Description {
			get {
				// Both the designer property and the MITEBEX_IHasDescription methods read and
				// write the single _description field.
				return GetDescription();
			}
			set {
				SetDescription(value);
			}
		}

		[
		Bindable(true),
		Browsable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(true)
		]
		public string DescriptionCssClass {
			get {
				return _descriptionCssClass;
			}
			set {
				_descriptionCssClass = value;
			}
		}
		#endregion

		#region Visible Content
		[
		Browsable(true),
		Category("Appearance"),
		DefaultValue(""),
		Description("When true, the label will render something. When false, the label will not render nothing and so it can be hidden or ignored during its parent rendering process")
		]
		public bool RendersVisibleContent {
			get {
				// Text with readable content always counts. Otherwise only a real source URI
				// counts, and only for the three modes that fetch it. For example, empty Text with
				// TextSourceUri "help.htm" gives true under DynamicSynchronousText but false under
				// PopupUrl, which ignores the URI.
				if(MITEBEX_Utils.HasReadableContent(Text))
					return true;
				if(MITEBEX_Utils.HasReadableContent(TextSourceUri) && !MITEBEX_UtilsHTML.isAboutBlank(TextSourceUri)) {
					switch(TextBehaviour) {
						case MITEBEX_LabelTextBehaviour.DynamicAsynchronousText:
						case MITEBEX_LabelTextBehaviour.DynamicSynchronousText:
						case MITEBEX_LabelTextBehaviour.StaticAsynchronousText:
							return true;
						default:
							return false;
					}
				}
				return false;
			}
		}
		#endregion

		#region Activation
		[
		Browsable(true),
		Bindable(true),
		Category("Appearance"),
		DefaultValue(""),
		Localizable(true)
		]
		public string ActivationText {
			get {
				return _activationText;
			}
			set {
				// The stored value comes from MITEBEX_Utils.GetFirstNotEmptyAndNotNullString with
				// DefaultActivationText as the second candidate. The getter returns it unchanged,
				// and LoadViewState writes the field directly without this step.
				_activationText = MITEBEX_Utils.GetFirstNotEmptyAndNotNullString(value, DefaultActivationText);
			}
		}

		[
		Browsable(true),
		Bindable(true),
		Category("Appearance"),
		DefaultValue("CLICK"),
		Localizable(true)
		]
		public string DefaultActivationText { get; set; }
		#endregion

		#region TextBehaviour
		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public MITEBEX_LabelTextBehaviour TextBehaviour {
			get {
				return _textBehaviour;
			}
			set {
				_textBehaviour = value;
			}
		}
		#endregion

		#region TextSourceUri
		[
		Browsable(true),
		Bindable(true),
		Category("TextBehaviour"),
		DefaultValue("about:blank"),
		Localizable(false)
		]
		public string TextSourceUri {
			get {
				// Returns Uri.ToString(), so a fresh label reports "about:blank". The setter
				// accepts relative or absolute strings such as "help/page.htm". A string failing
				// Uri.IsWellFormedUriString is dropped silently and the previous URI is kept.
				return _textSourceUri.ToString();
			}
			set {
				if(Uri.IsWellFormedUriString(value, UriKind.RelativeOrAbsolute))
					_textSourceUri = new Uri(value, UriKind.RelativeOrAbsolute);
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public bool TextSourceUriIsAbsolute {
			// These read-only TextSourceUri* properties pass through to the stored Uri. Properties
			// such as Port, Host, Scheme, Query or LocalPath throw InvalidOperationException on a
			// relative Uri, so read them only when this one is true.
			get {
				return _textSourceUri.IsAbsoluteUri;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public bool TextSourceUriIsDefaultPort {
			get {
				return _textSourceUri.IsDefaultPort;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public bool TextSourceUriIsFile {
			get {
				return _textSourceUri.IsFile;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public bool TextSourceUriIsLoopback {
			get {
				return _textSourceUri.IsLoopback;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public bool TextSourceUriIsUnc {
			get {
				return _textSourceUri.IsUnc;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriLocalPath {
			get {
				return _textSourceUri.LocalPath;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriPathAndQuery {
			get {
				return _textSourceUri.PathAndQuery;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public int TextSourceUriPort {
			get {
				return _textSourceUri.Port;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriQuery {
			get {
				return _textSourceUri.Query;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriScheme {
			get {
				return _textSourceUri.Scheme;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string[] TextSourceUriSegments {
			get {
				return _textSourceUri.Segments;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public bool TextSourceUriUserEscaped {
			get {
				return _textSourceUri.UserEscaped;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriUserInfo {
			get {
				return _textSourceUri.UserInfo;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriAbsolutePath {
			get {
				return _textSourceUri.AbsolutePath;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriAbsoluteUri {
			get {
				return _textSourceUri.AbsoluteUri;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriAuthority {
			get {
				return _textSourceUri.Authority;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriDnsSafeHost {
			get {
				return _textSourceUri.DnsSafeHost;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public string TextSourceUriHost {
			get {
				return _textSourceUri.Host;
			}
		}

		[
		Browsable(true),
		Category("TextBehaviour"),
		Localizable(false)
		]
		public UriHostNameType TextSourceUriHostNameType {
			get {
				return _textSourceUri.HostNameType;
			}
		}
		#endregion

		#endregion

		#region Construction
		public MITEBEX_Label()
			: base() {
			// Gives ActivationText's fallback a value, since the DefaultValue attribute on the
			// property does not set one.
			DefaultActivationText = "CLICK";
		}
		#endregion

		#region Serialization
		protected override object SaveViewState() {
			// The base state goes first, then ten fields. LoadViewState reads them back by
			// position, so any addition or reordering must be mirrored there.
			object[] state = new object[] {
					base.SaveViewState(),
					TextBehaviour,
					TextSourceUri,
					_activationText,
					DefaultActivationText,
					_description,
					_descriptionCssClass,
					_descriptionHint,
					_iconUri,
					_iconCssClass,
					_iconOnClick
				};
			return state;
		}
		#endregion

		#region Deserialization
		protected override void LoadViewState(object savedState) {
			object[] state = savedState as object[];
			int i = 0;
			// Reads in exactly the SaveViewState order. TextSourceUri goes back through its
			// setter, so the well-formed check applies again, while the other fields are assigned
			// directly.
			base.LoadViewState(state[i++]);
			TextBehaviour = (MITEBEX_LabelTextBehaviour)state[i++];
			TextSourceUri = (string)state[i++];
			_activationText = (string)state[i++];
			DefaultActivationText = (string)state[i++];
			_description = (string)state[i++];
			_descriptionCssClass = (string)state[i++];
			_descriptionHint = (string)state[i++];
			_iconUri = (string)state[i++];
			_iconCssClass = (string)state[i++];
			_iconOnClick = (string)state[i++];
		}
		#endregion

		#region Render
		protected override void OnPreRender(EventArgs e) {
			// Only the two asynchronous modes need work here, because client scripts have to be
			// registered before the page renders. All other modes do their work in RenderContents.
			switch(TextBehaviour) {
				case MITEBEX_LabelTextBehaviour.DynamicAsynchronousText:
					PreRenderContentsAsDynamicAsynchronousText();
					break;
				case MITEBEX_LabelTextBehaviour.StaticAsynchronousText:
					PreRenderContentsAsStaticAsynchronousText();
					break;
				default:
					break;
			}
			base.OnPreRender(e);
		}

		protected override void RenderContents(HtmlTextWriter output) {
			#region Description Rendering
			// The description span gets the id ClientID + "_Desc", an encoded title from the hint
			// and the description CSS class. The description itself is written unencoded, before
			// whatever the text mode renders.
			if(MITEBEX_Utils.HasReadableContent(_description)) {
				output.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_Desc");
				output.AddAttribute(HtmlTextWriterAttribute.Title, _descriptionHint, true);
				output.AddAttribute(HtmlTextWriterAttribute.Class, _descriptionCssClass);
				output.RenderBeginTag(HtmlTextWriterTag.Span);
				output.Write(_description);
				output.RenderEndTag();
			}
			#endregion

			#region Text Rendering
			// StaticAsynchronousText writes nothing here, because its startup script fills the
			// label's element in the browser.
			switch(TextBehaviour) {
				case MITEBEX_LabelTextBehaviour.DynamicAsynchronousText:
					RenderContentsAsDynamicAsynchronousText(output);
					break;
				case MITEBEX_LabelTextBehaviour.DynamicSynchronousText:
					RenderContentsAsDynamicSynchronousText(output);
					break;
				case MITEBEX_LabelTextBehaviour.DynamicHiddenText:
					RenderContentsAsDynamicHiddenText(output);
					break;
				case MITEBEX_LabelTextBehaviour.JavaScriptCode:
					RenderContentsAsJavaScriptCode(output);
					break;
				case MITEBEX_LabelTextBehaviour.JavaScriptInjectionFunctionName:
					RenderContentsAsJavaScriptInjectionFunctionName(output);
					break;
				case MITEBEX_LabelTextBehaviour.PopupUrl:
					RenderContentsAsPopupUrl(output);
					break;
				case MITEBEX_LabelTextBehaviour.RedirectionUrl:
					RenderContentsAsRedirectionUrl(output);
					break;
				case MITEBEX_LabelTextBehaviour.StaticText:
					RenderContentsAsStaticText(output);
					break;
				case MITEBEX_LabelTextBehaviour.StaticAsynchronousText:
				default:
					break;
			}
			#endregion
		}

		#region ...As
		#region ...Icon
		private void RenderIcon(HtmlTextWriter output) {
			// Draws an img only when an icon URI is set, with the hint as alt text and optional
			// onclick and class. A trailing space separates it from the following text. The
			// static, redirection and popup modes use this method.
			if(_iconUri != null && !String.IsNullOrEmpty(_iconUri)) {
				output.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_Icon");
				output.AddAttribute(HtmlTextWriterAttribute.Alt, _descriptionHint, true);
				output.AddAttribute(HtmlTextWriterAttribute.Src, _iconUri, true);
				if(!String.IsNullOrEmpty(_iconOnClick))
					output.AddAttribute(HtmlTextWriterAttribute.Onclick, _iconOnClick, true);
				if(!String.IsNullOrEmpty(_iconCssClass))
					output.AddAttribute(HtmlTextWriterAttribute.Class, _iconCssClass);
				output.RenderBeginTag(HtmlTextWriterTag.Img);
				output.RenderEndTag();
				output.WriteEncodedText(" ");
			}
		}
		#endregion
		#region ...StaticText
		private void RenderContentsAsStaticText(HtmlTextWriter output) {
			RenderIcon(output);
			// Text is written unencoded, after the icon.
			output.Write(this.Text);
		}
		#endregion
		#region ...RedirectionUrl
		private void RenderContentsAsRedirectionUrl(HtmlTextWriter output) {
			output.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_RedUrlA");
			// Text becomes the href of the anchor, whose body is the icon plus ActivationText.
			output.AddAttribute(HtmlTextWriterAttribute.Href, this.Text);
			output.RenderBeginTag(HtmlTextWriterTag.A);
			RenderIcon(output);
			output.Write(ActivationText);
			output.RenderEndTag();
		}
		#endregion
		#region ...PopupUrl
		private void RenderContentsAsPopupUrl(HtmlTextWriter output) {
			output.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_PopupUrlA");
			// Text is escaped as a JavaScript string literal and opened with window.open in a
			// window named HELP. Later clicks target that same named window.
			output.AddAttribute(HtmlTextWriterAttribute.Href, "JavaScript:var a=window.open('" + MITEBEX_Utils.SafeCastToJSString(Text) + "','HELP','scrollbars,resizable');");
			output.RenderBeginTag(HtmlTextWriterTag.A);
			RenderIcon(output);
			output.Write(ActivationText);
			output.RenderEndTag();
		}
		#endregion
		#region ...DynamicHiddenText
		private void RenderContentsAsDynamicHiddenText(HtmlTextWriter output) {
			// Two element ids tie the anchor to the hidden div. Clicking hides the anchor and
			// shows the div. Returning false keeps the "#" href from being followed.
			String refId = this.ClientID + "_FooterA";
			String textId = this.ClientID + "_FooterText";
			output.AddAttribute(HtmlTextWriterAttribute.Id, refId);
			output.AddAttribute(HtmlTextWriterAttribute.Href, "#");
			output.AddAttribute(HtmlTextWriterAttribute.Onclick, "document.getElementById('" + refId + "').style.display = 'none';" + "document.getElementById('" + textId + "').style.display = 'block';" + "return false;");
			output.RenderBeginTag(HtmlTextWriterTag.A);
			output.Write(ActivationText);
			output.RenderEndTag();
			output.AddAttribute(HtmlTextWriterAttribute.Id, textId);
			output.AddAttribute(HtmlTextWriterAttribute.Style, "display:none");
			output.RenderBeginTag(HtmlTextWriterTag.Div);
			output.Write(Text);
			output.RenderEndTag();
		}
		#endregion
		#region ...JavaScriptInjectionFunctionName
		private void RenderContentsAsJavaScriptInjectionFunctionName(HtmlTextWriter output) {
			output.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_ScriptInjA");
			// Text is escaped into a JavaScript literal. On click, it replaces the innerHTML of
			// the element with this control's ClientID, the tag the base Label renders around
			// these contents, so the link is replaced by the text. If that element is not found,
			// the text is shown in an alert instead.
			String script = MITEBEX_Utils.SafeCastToJSString(this.Text);
			String jsCode = "JavaScript:" +
				"try{" +
				"var jsText='" + script + "'; " +
				"var contTarget=document.getElementById('" + this.ClientID + "');" +
				"if(contTarget!=null)" +
				"contTarget.innerHTML=jsText;" +
				"else " +
				"window.alert(jsText);" +
				"}catch(exc){window.alert('Unable to show the help\\r\\n'+exc.message);}";
			output.AddAttribute(HtmlTextWriterAttribute.Href, jsCode);
			output.RenderBeginTag(HtmlTextWriterTag.A);
			output.Write(ActivationText);
			output.RenderEndTag();
		}
		#endregion
		#region ...JavascriptCode
		private void RenderContentsAsJavaScriptCode(HtmlTextWriter output) {
			output.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_JsA");
			// Text is appended after "JavaScript:" as it stands, so it must already be valid
			// script.
			output.AddAttribute(HtmlTextWriterAttribute.Href, "JavaScript:" + this.Text);
			output.RenderBeginTag(HtmlTextWriterTag.A);
			output.Write(ActivationText);
			output.RenderEndTag();
		}
		#endregion
		#region ...DynamicSynchronousText
		private void RenderContentsAsDynamicSynchronousText(HtmlTextWriter output) {
			try {
				// Fetches the content on the server during every render. If the fetch throws, the
				// error is logged, the previous Text is kept, and the base render writes whatever
				// Text holds.
				this.Text = MITEBEX_UtilsWeb.GetUriContent(_textSourceUri);
			} catch(Exception exc) { _log.Error("RenderContentsAsDynamicSynchronousText", exc); }
			base.RenderContents(output);
		}
		#endregion
		#region ...StaticAsynchronousText
		private void PreRenderContentsAsStaticAsynchronousText() {
			try {
				if(!this.DesignMode) {
					// Callback and variable names are built from ClientID, so several labels on
					// one page do not clash. The callback sets the label's innerHTML only when
					// readyState is 4 and status is 200.
					String callBackFunctionName = this.ClientID + "_setText";
					String textElemVarName = this.ClientID + "_contentElem";
					String setTextElementVarOfThis = "var " + textElemVarName + "=document.getElementById('" + this.ClientID + "');";
					String clientScript = String.Empty;
					clientScript += "function " + callBackFunctionName + "(req){" +
					"if(req.readyState==4 && req.status==200){" + setTextElementVarOfThis +
					"if(" + textElemVarName + "!=null)" + textElemVarName + ".innerHTML=req.responseText;" +
					"}" +
					"}\r\n";
					// Shows ActivationText in the label until the response arrives.
					clientScript += setTextElementVarOfThis +
					"if(" + textElemVarName + "!=null)" + textElemVarName + ".innerHTML='" + MITEBEX_Utils.SafeCastToJSString(ActivationText)
					+ "';\r\n";
					// Creates the downloader ClientID + "_udl" and runs it immediately, so the
					// fetch starts on page load. A client-side UrlDownloader constructor must
					// exist by the time this startup script runs.
					clientScript += "var " + GetDynamicAsynchronousUrlDownloaderName() + "=new UrlDownloader('" + TextSourceUri + "'," + callBackFunctionName + ");" + GetDynamicAsynchronousUrlDownloaderName() + ".execute();\r\n";
					// The block is keyed by the label type and the ClientID-based name, which
					// gives each label instance its own script.
					if(!Page.ClientScript.IsClientScriptBlockRegistered(callBackFunctionName)) {
						Page.ClientScript.RegisterStartupScript(typeof(MITEBEX_Label), callBackFunctionName, clientScript, true);
					}
				}
			} catch(Exception exc) { _log.Error("Error", exc); }
		}
		#endregion
		#region ...DynamicAsynchronousText
		private void PreRenderContentsAsDynamicAsynchronousText() {
			try {
				if(!this.DesignMode) {
					String callBackFunctionName = this.ClientID + "_setText";
					// Defines the callback and downloader as a script block near the top of the
					// form without running it. The fetch starts only when the anchor rendered by
					// RenderContentsAsDynamicAsynchronousText is clicked.
					String clientScript = "function " + callBackFunctionName + "(req){" +
						"if(req.readyState==4 && req.status==200)" +
						"document.getElementById('" + this.ClientID + "').innerHTML=req.responseText;" +
						"}" +
						"var " + GetDynamicAsynchronousUrlDownloaderName() + "=new UrlDownloader('" + TextSourceUri + "'," + callBackFunctionName + ");";
					if(!Page.ClientScript.IsClientScriptBlockRegistered(callBackFunctionName)) {
						Page.ClientScript.RegisterClientScriptBlock(typeof(MITEBEX_Label), callBackFunctionName, clientScript, true);
					}
				}
			} catch(Exception exc) { _log.Error("Error", exc); }
		}

		private void RenderContentsAsDynamicAsynchronousText(HtmlTextWriter output) {
			output.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_DynAsyA");
			// Clicking the anchor runs the downloader registered in PreRender, or alerts if that
			// fails. The encoded Text that follows is a placeholder: the callback replaces the
			// whole label content, anchor included, with the response.
			string jSCode = "JavaScript:try{" + GetDynamicAsynchronousUrlDownloaderName() + ".execute();}catch(e){window.alert('Unable to load the dynamic text !');}";
			output.AddAttribute(HtmlTextWriterAttribute.Href, jSCode);
			output.RenderBeginTag(HtmlTextWriterTag.A);
			output.Write(ActivationText);
			output.RenderEndTag();
			output.WriteEncodedText(this.Text);
		}

		/// <summary>
		/// The script registered in PreRender and the anchor written in render both rely on this
		/// name, so they must keep using this one method to build it.
		/// </summary>
		private String GetDynamicAsynchronousUrlDownloaderName() {
			return this.ClientID + "_udl";
		}
		#endregion
		#endregion
		#endregion
	}
}
