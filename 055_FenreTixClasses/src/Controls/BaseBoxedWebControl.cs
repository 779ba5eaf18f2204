/*
 * Renders a boxed div with up to three stacked div rows (title, body and footer). Each row is
 * written only when its HasContent check passes. It also defines an abstract subclass that fills
 * the body with chat, voice and add-contact items for a named user. The footer text lives in a
 * lazily created MITEBEX_Label child: each footer accessor calls EnsureChildControls, which runs
 * CreateChildControls to build the label, and then forwards to it. Title, CSS-class and AutoHide
 * values sit in fields and travel through view state as a positional object array, and the
 * subclass nests the base array in slot 0 of its own. Subclasses supply BodyHasContent and
 * RenderBody, and may override CheckAutoHideConditions to suppress rendering.
 */
namespace FenreTix.Classes.Controls
{
  using System;
  using System.ComponentModel;
  using System.Web;
  using System.Web.UI;
  using System.Web.UI.WebControls;

  using FenreTix.Classes.Diagnostics;
  using FenreTix.Classes.Utils;
  using FenreTix.Classes.Web;

  /// <summary>
  /// The base boxed web control. Contains a title row on top, a footer at the bottom, the body content centered.
  /// </summary>
  public abstract class MITEBEX_BaseBoxedWebControl : MITEBEX_BaseCompositeControl , MITEBEX_IHasUIContainer
  {
#region logging
		private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof (MITEBEX_BaseBoxedWebControl)); 
#endregion

  /// <summary>
  /// Footer label child: null until CreateChildControls runs, and from then on the target of the
  /// footer accessors.
  /// </summary>
  private MITEBEX_Label _lazyFooterText;
  /// <summary>
  /// Footer text last read by LoadViewState, kept so CreateChildControls can copy it into the label
  /// when the label is built after state loading.
  /// </summary>
  private String _savedFooterText;

#region Footer's props

  /// <summary>
  /// Decides whether RenderContents writes the body row at all; subclasses supply it together with
  /// RenderBody, which writes the inner markup of that row.
  /// </summary>
  [Localizable( false )]
  [Bindable( false )]
  [Category( "Appearance" )]
  [Browsable( true )]
  public abstract Boolean BodyHasContent { get; }

  protected abstract void RenderBody( HtmlTextWriter output );

  [Category( "Appearance" )]
  [Bindable( false )]
  [Localizable( false )]
  [Browsable( true )]
  public virtual Boolean FooterHasContent
  {
    get
    {
      // Reading FooterText forces the child controls to be built, so this check always runs
      // against the label's text, and the footer row is skipped when that text is not readable
      // content.
      return MITEBEX_Utils.HasReadableContent( FooterText );
    }
  }

  protected virtual String GetFooterText()
  {
    // Building the child controls first means the label normally exists by the null check below;
    // without a label an empty string, not null, is returned.
    EnsureChildControls();
    if ( _lazyFooterText == null )
    {
      return string.Empty;
    }

    return ( _lazyFooterText != null ? _lazyFooterText.Text : String.Empty );
  }

  protected virtual void SetFooterText( String p )
  {
    // A value set while no label exists is dropped silently; otherwise it is passed through
    // MITEBEX_Utils.SafeCastToString before being stored on the label.
    EnsureChildControls();
    if ( _lazyFooterText == null )
    {
      return;
    }

    _lazyFooterText.Text = MITEBEX_Utils.SafeCastToString( p );
  }

  [Bindable( false )]
  [Localizable( false )]
  [Category( "Appearance" )]
  [Browsable( true )]
  public String FooterCellClientID
  {
    get
    {
      // Id of the footer div written by RenderFooterRow; a ClientID of ctl00_box yields
      // ctl00_box_FC.
      return ClientID + "_FC";
    }
  }

  [Localizable( true )]
  [Bindable( true )]
  [Browsable( true )]
  [Category( "Appearance" )]
  [DefaultValue( "" )]
  public String FooterCssClass
  {
    get
    {
      // Kept in a field rather than on the label, and carried across postbacks at slot 4 of
      // SaveViewState.
      return _footerCssClass;
    }
    set
    {
      _footerCssClass = value;
    }
  }

  [Browsable( true )]
  [Localizable( true )]
  [Category( "Appearance" )]
  [Bindable( true )]
  [DefaultValue( "" )]
  public String FooterText
  {
    get
    {
      // Routed through the virtual GetFooterText/SetFooterText pair so a subclass can change where
      // footer text is kept.
      return GetFooterText();
    }
    set
    {
      SetFooterText( value );
    }
  }

  [Localizable( true )]
  [Bindable( true )]
  [Browsable( true )]
  [Category( "Appearance" )]
  [DefaultValue( "" )]
  public String FooterActivationText
  {
    get
    {
      // Reads give an empty string and writes are ignored while no label exists.
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.ActivationText : String.Empty );
    }
    set
    {
      EnsureChildControls();
      if ( _lazyFooterText == null )
        return;
      _lazyFooterText.ActivationText = value;
    }
  }

  [DefaultValue( MITEBEX_Label.MITEBEX_LabelTextBehaviour.StaticText )]
  [Bindable( true )]
  [Category( "Appearance" )]
  [Browsable( true )]
  [Localizable( true )]
  public MITEBEX_Label.MITEBEX_LabelTextBehaviour FooterTextBehaviour
  {
    get
    {
      EnsureChildControls();
      // StaticText is the fallback when no label exists, matching the designer default.
      return ( _lazyFooterText != null ? _lazyFooterText.TextBehaviour : MITEBEX_Label.MITEBEX_LabelTextBehaviour.StaticText );
    }
    set
    {
      EnsureChildControls();
      if ( _lazyFooterText == null )
        return;
      _lazyFooterText.TextBehaviour = value;
    }
  }

  [Category( "TextBehaviour" )]
  [DefaultValue( "http://" )]
  [Browsable( true )]
  [Localizable( false )]
  public String FooterSourceUri
  {
    get
    {
      // This and the following FooterSourceUri properties forward to the label's matching
      // TextSourceUri member after EnsureChildControls. Without a label, strings fall back to an
      // empty string, flags to false, the port to 0, the segments to null and the host name type
      // to Unknown.
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUri : String.Empty );
    }
    set
    {
      EnsureChildControls();
      if ( _lazyFooterText == null )
        return;
      _lazyFooterText.TextSourceUri = value;
    }
  }

  [Category( "TextBehaviour" )]
  [Localizable( false )]
  [Browsable( true )]
  public Boolean FooterSourceUriIsAbsolute
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null && _lazyFooterText.TextSourceUriIsAbsolute );
    }
  }

  [Browsable( true )]
  [Category( "TextBehaviour" )]
  [Localizable( false )]
  public Boolean FooterSourceUriIsDefaultPort
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null && _lazyFooterText.TextSourceUriIsDefaultPort );
    }
  }

  [Localizable( false )]
  [Browsable( true )]
  [Category( "TextBehaviour" )]
  public Boolean FooterSourceUriIsFile
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null && _lazyFooterText.TextSourceUriIsFile );
    }
  }

  [Category( "TextBehaviour" )]
  [Localizable( false )]
  [Browsable( true )]
  public Boolean FooterSourceUriIsLoopback
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null && _lazyFooterText.TextSourceUriIsLoopback );
    }
  }

  [Localizable( false )]
  [Category( "TextBehaviour" )]
  [Browsable( true )]
  public Boolean FooterSourceUriIsUnc
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null && _lazyFooterText.TextSourceUriIsUnc );
    }
  }

  [Browsable( true )]
  [Category( "TextBehaviour" )]
  [Localizable( false )]
  public String FooterSourceUriLocalPath
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriLocalPath : String.Empty );
    }
  }

  [Category( "TextBehaviour" )]
  [Localizable( false )]
  [Browsable( true )]
  public String FooterSourceUriPathAndQuery
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriPathAndQuery : String.Empty );
    }
  }

  [Category( "TextBehaviour" )]
  [Localizable( false )]
  [Browsable( true )]
  public Int32 FooterSourceUriPort
  {
    get
    {
      EnsureChildControls();
      // Without a label the port reads as 0.
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriPort : 0 );
    }
  }

  [Localizable( false )]
  [Category( "TextBehaviour" )]
  [Browsable( true )]
  public String FooterSourceUriQuery
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriQuery : String.Empty );
    }
  }

  [Category( "TextBehaviour" )]
  [Browsable( true )]
  [Localizable( false )]
  public String FooterSourceUriScheme
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriScheme : string.Empty );
    }
  }

  [Localizable( false )]
  [Category( "TextBehaviour" )]
  [Browsable( true )]
  public String[] FooterSourceUriSegments
  {
    get
    {
      EnsureChildControls();
      // Unlike the string properties, the fallback here is null, so callers must check before
      // iterating the segments.
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriSegments : null );
    }
  }

  [Browsable( true )]
  [Localizable( false )]
  [Category( "TextBehaviour" )]
  public Boolean FooterSourceUriUserEscaped
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null && _lazyFooterText.TextSourceUriUserEscaped );
    }
  }

  [Browsable( true )]
  [Localizable( false )]
  [Category( "TextBehaviour" )]
  public String FooterSourceUriUserInfo
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriUserInfo : String.Empty );
    }
  }

  [Browsable( true )]
  [Category( "TextBehaviour" )]
  [Localizable( false )]
  public String FooterSourceUriAbsolutePath
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriAbsolutePath : String.Empty );
    }
  }

  [Localizable( false )]
  [Browsable( true )]
  [Category( "TextBehaviour" )]
  public String FooterSourceUriAbsoluteUri
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriAbsoluteUri : String.Empty );
    }
  }

  [Browsable( true )]
  [Category( "TextBehaviour" )]
  [Localizable( false )]
  public String FooterSourceUriAuthority
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriAuthority : String.Empty );
    }
  }

  [Localizable( false )]
  [Category( "TextBehaviour" )]
  [Browsable( true )]
  public String FooterSourceUriDnsSafeHost
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriDnsSafeHost : String.Empty );
    }
  }

  [Category( "TextBehaviour" )]
  [Localizable( false )]
  [Browsable( true )]
  public String FooterSourceUriHost
  {
    get
    {
      EnsureChildControls();
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriHost : String.Empty );
    }
  }

  [Localizable( false )]
  [Browsable( true )]
  [Category( "TextBehaviour" )]
  public UriHostNameType FooterSourceUriHostNameType
  {
    get
    {
      EnsureChildControls();
      // Without a label the result is UriHostNameType.Unknown.
      return ( _lazyFooterText != null ? _lazyFooterText.TextSourceUriHostNameType : UriHostNameType.Unknown );
    }
  }

#endregion

#region Title

  [Localizable( true )]
  [Bindable( true )]
  [Browsable( true )]
  [Category( "Appearance" )]
  [DefaultValue( "" )]
  public String Title
  {
    get
    {
      // Plain field, not stored on the label; TitleHasContent reads it to decide whether the title
      // row is rendered.
      return _title;
    }
    set
    {
      _title = value;
    }
  }

  [Localizable( true )]
  [Browsable( true )]
  [Category( "Appearance" )]
  [Bindable( true )]
  [DefaultValue( "" )]
  public String TitleCssClass
  {
    get
    {
      return _titleCssClass;
    }
    set
    {
      _titleCssClass = value;
    }
  }

  [Localizable( false )]
  [Bindable( false )]
  [Browsable( true )]
  [Category( "Appearance" )]
  public String TitleCellClientID
  {
    get
    {
      // Id of the title div; a ClientID of ctl00_box gives ctl00_box_TC.
      return ClientID + "_TC";
    }
  }

  [Category( "Appearance" )]
  [Localizable( false )]
  [Browsable( true )]
  [Bindable( false )]
  public virtual Boolean TitleHasContent
  {
    get
    {
      // Whitespace-only or empty titles are judged by MITEBEX_Utils.HasReadableContent, and the
      // title row is then skipped.
      return MITEBEX_Utils.HasReadableContent( Title );
    }
  }

#endregion

#region Body

  [Localizable( true )]
  [Bindable( true )]
  [DefaultValue( "" )]
  [Category( "Appearance" )]
  [Browsable( true )]
  public String BodyCssClass
  {
    get
    {
      return _bodyCssClass;
    }
    set
    {
      _bodyCssClass = value;
    }
  }

  [Category( "Appearance" )]
  [Localizable( false )]
  [Bindable( false )]
  [Browsable( true )]
  public String BodyCellClientID
  {
    get
    {
      // Id of the body div; a ClientID of ctl00_box gives ctl00_box_BC.
      return ( ClientID + "_BC" );
    }
  }

#endregion

#region SaveLoadState

  /// <summary>
  /// Extra text for the design-time body placeholder; it starts empty.
  /// </summary>
  [Themeable( false )]
  [DefaultValue( "" )]
  [ParenthesizePropertyName( true )]
  [Filterable( false )]
  [MergableProperty( false )]
  private String DesignModeMsg
  {
    get
    {
      return _designModeMsg;
    }
    set
    {
      _designModeMsg = value;
    }
  }

  private String _designModeMsg = String.Empty;

  protected virtual String DesignModeBodyContent
  {
    get
    {
      // Design-time body text: the ClientID followed by whatever
      // MITEBEX_Utils.GetConditionalConcatenation builds from a <br/> separator and DesignModeMsg.
      return ClientID + MITEBEX_Utils.GetConditionalConcatenation( "<br/>", DesignModeMsg );
    }
  }

  protected virtual String DesignModeTitleContent
  {
    get
    {
      // Placeholder text written by RenderTitle in design mode.
      return "Title";
    }
  }

  protected virtual String DesignModeFooterContent
  {
    get
    {
      // Placeholder text written by RenderFooter in design mode when the label shows nothing.
      return "Footer";
    }
  }

  /// <summary>
  /// Defaults to true, but Render skips output only when CheckAutoHideConditions also returns true
  /// and the page is not in design mode.
  /// </summary>
  [Category( "Behaviour" )]
  [Localizable( false )]
  [Bindable( true )]
  [DefaultValue( true )]
  public Boolean AutoHide
  {
    get
    {
      return _autoHide;
    }
    set
    {
      _autoHide = value;
    }
  }

  #endregion
  /// <summary>
  /// Backing fields for the plain appearance and behaviour properties. Their non-null defaults mean
  /// SaveViewState stores empty strings rather than null unless a caller assigns null.
  /// </summary>
  private Boolean _autoHide = true;
  private String _containerCssClass = String.Empty;
  private String _title = String.Empty;
  private String _titleCssClass = String.Empty;
  private String _bodyCssClass = String.Empty;
  private String _footerCssClass = String.Empty;
 
  /// <summary>
  /// Gets the tag key.
  /// </summary>
  /// <value></value>
  protected override HtmlTextWriterTag TagKey
  {
    get
    {
      // Makes the outer element written by the base rendering a div that wraps all three rows.
      return HtmlTextWriterTag.Div;
    }
  }

  /// <summary>
  /// Gets or sets the <see cref = "CSS" /> class for the boxed container.
  /// </summary>
  /// <value>The <see cref = "CSS" /> class for the container.</value>
  [Localizable( false )]
  [Category( "Appearance" )]
  [DefaultValue( "" )]
  [Bindable( true )]
  public String ContainerCssClass
  {
    get
    {
      // Not on the label; restored from slot 5 of the view-state array.
      return _containerCssClass;
    }
    set
    {
      _containerCssClass = value;
    }
  }

  protected override Object SaveViewState()
  {
    // The array has eight positional entries: base state, Title, BodyCssClass, TitleCssClass,
    // FooterCssClass, ContainerCssClass, AutoHide and footer text. LoadViewState reads them in
    // this index order, so a new entry must take the same slot in both methods. Footer text is
    // read from the label directly, not through FooterText, so saving does not force the child
    // controls to be built.
    Object[] savedState = {
      base.SaveViewState(),
      Title,
      BodyCssClass,
      TitleCssClass,
      FooterCssClass,
      ContainerCssClass,
      AutoHide,
      ( _lazyFooterText != null ? _lazyFooterText.Text : String.Empty )
    };
    return savedState;
  }

  protected override void LoadViewState( Object savedState )
  {
    // The cast assumes the array produced by SaveViewState; a state of another shape throws here.
    Object[] svs = ( Object[] )savedState;
    // cnt walks the slots in save order, from 0 for the base state to 7 for the footer text.
    Int32 cnt = 0;
    base.LoadViewState( svs[ cnt++ ] );
    Title = ( String )svs[ cnt++ ];
    BodyCssClass = ( String )svs[ cnt++ ];
    TitleCssClass = ( String )svs[ cnt++ ];
    FooterCssClass = ( String )svs[ cnt++ ];
    ContainerCssClass = ( String )svs[ cnt++ ];
    AutoHide = ( Boolean )svs[ cnt++ ];
    // the footer label is made with the child controls: its text waits for it when they are not made yet
    _savedFooterText = ( String )svs[ cnt++ ];
    if ( _lazyFooterText != null )
      _lazyFooterText.Text = _savedFooterText;
  }

  #region Rendering

  protected virtual Boolean CheckAutoHideConditions()
  {
    // Hook for subclasses; returning false means this class by itself never hides, whatever
    // AutoHide says.
    return false;
  }

  protected override void CreateChildControls()
  {
    // The null guard keeps a second label from being built if CreateChildControls runs again.
    if ( _lazyFooterText == null )
    {
      _lazyFooterText = new MITEBEX_Label();
      // The label id is the control ID plus _footer, so ID box1 gives box1_footer.
      _lazyFooterText.ID = ID + "_footer";
      // Takes any text LoadViewState already stored, covering state loaded before the child
      // controls existed.
      _lazyFooterText.Text = _savedFooterText;
    }

    base.CreateChildControls();
  }

  protected override void Render( HtmlTextWriter writer )
  {
    // All three conditions must hold: AutoHide alone does nothing without a subclass condition,
    // and design mode always proceeds to render so the designer can show the box.
    if ( AutoHide && CheckAutoHideConditions() && !DesignMode )
    {
      return;
    }

    base.Render( writer );
  }

  protected override void RenderContents( HtmlTextWriter output )
  {
    // Rows are written in fixed order (title, body, footer), so a box with none of them renders
    // only the empty outer div.
    if ( TitleHasContent )
      RenderTitleRow( output );
    if ( BodyHasContent )
      RenderBodyRow( output );
    if ( FooterHasContent )
      RenderFooterRow( output );
  }

  /// <summary>
  /// Renders the footer. Responsible for a RenderBegin-RenderEnd pair. 
  /// </summary>
  /// <param name="output">The output.</param>
  protected virtual void RenderFooter( HtmlTextWriter output )
  {
    // Writes nothing without a label. When the label reports no visible content, design mode shows
    // the Footer placeholder instead, and a live page leaves the footer div empty.
    if ( _lazyFooterText == null )
      return;

    if ( !_lazyFooterText.RendersVisibleContent )
    {
      if ( DesignMode )
      {
        output.Write( DesignModeFooterContent );
      }

      return;
    }

    _lazyFooterText.RenderControl( output );
  }

  protected virtual void RenderBodyRow( HtmlTextWriter output )
  {
    // AddAttribute queues attributes for the next RenderBeginTag, so the class and id must be
    // added before the div is opened; the false argument writes them without HTML encoding.
    if ( MITEBEX_Utils.HasReadableContent( BodyCssClass ) )
      output.AddAttribute( HtmlTextWriterAttribute.Class, BodyCssClass, false );

    output.AddAttribute( HtmlTextWriterAttribute.Id, BodyCellClientID, false );
    output.RenderBeginTag( HtmlTextWriterTag.Div );
    RenderBody( output );
    output.RenderEndTag();
  }

  protected virtual void RenderFooterRow( HtmlTextWriter output )
  {
    // Same row layout as RenderBodyRow, using FooterCssClass and the _FC id.
    if ( MITEBEX_Utils.HasReadableContent( FooterCssClass ) )
      output.AddAttribute( HtmlTextWriterAttribute.Class, FooterCssClass, false );

    output.AddAttribute( HtmlTextWriterAttribute.Id, FooterCellClientID, false );
    output.RenderBeginTag( HtmlTextWriterTag.Div );
    RenderFooter( output );
    output.RenderEndTag();
  }

  /// <summary>
  /// Renders the title. Responsible for a RenderBegin-RenderEnd pair. 
  /// </summary>
  /// <param name="output">The output.</param>
  protected virtual void RenderTitle( HtmlTextWriter output )
  {
    // The placeholder branch applies only in design mode when Title has no readable content;
    // otherwise Title is written as is.
    if ( !TitleHasContent && DesignMode )
    {
      output.Write( DesignModeTitleContent );
      return;
    }
    output.Write( Title );
  }

  /// <summary>
  /// Renders the title row.
  /// </summary>
  /// <param name="output">The output.</param>
  protected virtual void RenderTitleRow( HtmlTextWriter output )
  {
    // Same row layout as RenderBodyRow, using TitleCssClass and the _TC id.
    if ( MITEBEX_Utils.HasReadableContent( TitleCssClass ) )
      output.AddAttribute( HtmlTextWriterAttribute.Class, TitleCssClass, false );

    output.AddAttribute( HtmlTextWriterAttribute.Id, TitleCellClientID, false );
    output.RenderBeginTag( HtmlTextWriterTag.Div );
    RenderTitle( output );
    output.RenderEndTag();
  }

  #endregion
}

/// <summary>
/// The base IM Connector web control. Contains a title row on top, a footer at the bottom, the body content centered.
/// </summary>
public abstract class MITEBEX_IMConnector : MITEBEX_BaseBoxedWebControl
{
  #region Item props

  /// <summary>
  /// These item classes are auto-properties outside view state, so they must be supplied again on
  /// each request, for example in markup.
  /// </summary>
  [Category( "Appearance" )]
  [Localizable( false )]
  [DefaultValue( "" )]
  [Bindable( true )]
  [Browsable( true )]
  public String ItemCssClass { get; set; }

  [Category( "Appearance" )]
  [Localizable( false )]
  [Bindable( true )]
  [Browsable( true )]
  [DefaultValue( "" )]
  public String ItemImageCssClass { get; set; }

  [Browsable( true )]
  [Category( "Appearance" )]
  [Localizable( false )]
  [DefaultValue( "" )]
  [Bindable( true )]
  public String ItemLinkCssClass { get; set; }

  #endregion

  /// <summary>
  /// Sets defaults for the item properties and subscribes Page_Load to the Load event, so the
  /// control can hide itself before rendering when no user is named.
  /// </summary>
  protected MITEBEX_IMConnector()
  {
    ImageUrlAddContact = string.Empty;
    ImageUrlChat = string.Empty;
    ImageUrlVoice = string.Empty;
    TextAddContact = "SerializeIntoXmlNode contact";
    TextChat = "Engage chat";
    TextVoice = "Engage voice connection";
    EnableAddContact = true;
    EnableChat = true;
    EnableVoice = true;
    UserName = String.Empty;
    Load += Page_Load;
  }

  #region BodyOverrides

  public override Boolean BodyHasContent
  {
    get
    {
      // Always true, so the body row and its items are rendered whenever the control is visible.
      return true;
    }
  }

  #endregion
  #region Backing stores for properties

  /// <summary>
  /// An empty UserName makes Page_Load hide the control outside design mode.
  /// </summary>
  [Category( "Misc" )]
  [Bindable( true )]
  [Localizable( false )]
  [Browsable( true )]
  [DefaultValue( "" )]
  public String UserName { get; set; }

  [Localizable( false )]
  [Bindable( true )]
  [Browsable( true )]
  [DefaultValue( "" )]
  [Category( "Appearance" )]
  public String TextVoice { get; set; }

  [Browsable( true )]
  [Category( "Appearance" )]
  [Bindable( true )]
  [Localizable( false )]
  [DefaultValue( true )]
  public Boolean EnableVoice { get; set; }

  [Browsable( true )]
  [DefaultValue( "" )]
  [Category( "Appearance" )]
  [Bindable( true )]
  [Localizable( false )]
  public String TextChat { get; set; }

  [Category( "Appearance" )]
  [DefaultValue( true )]
  [Bindable( true )]
  [Localizable( false )]
  [Browsable( true )]
  public Boolean EnableChat { get; set; }

  [Localizable( false )]
  [Category( "Appearance" )]
  [DefaultValue( "" )]
  [Bindable( true )]
  [Browsable( true )]
  public String TextAddContact { get; set; }

  [Bindable( true )]
  [Browsable( true )]
  [DefaultValue( true )]
  [Category( "Appearance" )]
  [Localizable( false )]
  public Boolean EnableAddContact { get; set; }

  [DefaultValue( "" )]
  [Category( "Appearance" )]
  [Localizable( false )]
  [UrlProperty( "*.gif" )]
  [Browsable( true )]
  [Bindable( true )]
  public String ImageUrlVoice { get; set; }

  [Localizable( false )]
  [Category( "Appearance" )]
  [UrlProperty( "*.gif" )]
  [Browsable( true )]
  [DefaultValue( "" )]
  [Bindable( true )]
  public String ImageUrlChat { get; set; }

  [Category( "Appearance" )]
  [DefaultValue( "" )]
  [Localizable( false )]
  [Bindable( true )]
  [UrlProperty( "*.gif" )]
  [Browsable( true )]
  public String ImageUrlAddContact { get; set; }

  /// <summary>
  /// Subclasses supply these values. IMChatString, IMVoiceString and IMAddContactString become the
  /// href of the matching item, and an unreadable value renders that item's text without a link.
  /// </summary>
  [Browsable( true )]
  [Category( "Misc" )]
  public abstract String StatusImageUrl { get; }

  [Category( "Misc" )]
  [Browsable( true )]
  public abstract String IMVoiceString { get; }

  [Category( "Misc" )]
  [Browsable( true )]
  public abstract String IMChatString { get; }

  [Category( "Misc" )]
  [Browsable( true )]
  public abstract String IMAddContactString { get; }

  #endregion

  #region Rendering

  ///<summary>
  ///Renders the specified writer.
  ///</summary>
  ///<param name="output">The writer.</param>
  protected override void RenderBody( HtmlTextWriter output )
  {
    // Design mode shows the ClientID-based placeholder instead of the items, so the abstract link
    // strings are not read at design time.
    if ( DesignMode )
    {
      output.Write( DesignModeBodyContent );
      return;
    }

		RenderItems( output );

  }

  /// <summary>
  /// Renders the items.
  /// </summary>
  /// <param name="output">The output.</param>
  protected virtual void RenderItems( HtmlTextWriter output )
  {
    // Items appear in fixed order (chat, voice, add contact), and each Enable flag drops its own
    // item.
    if ( EnableChat )
    {
      RenderItem( output, ImageUrlChat, IMChatString, TextChat );
    }
    if ( EnableVoice )
    {
      RenderItem( output, ImageUrlVoice, IMVoiceString, TextVoice );
    }
    if ( EnableAddContact )
    {
      RenderItem( output, ImageUrlAddContact, IMAddContactString, TextAddContact );
    }
  }

  /// <summary>
  /// Writes one div per item, then an optional img, an optional link and the text. Each closing
  /// RenderEndTag is guarded by the same HasReadableContent check as its opening tag, so the
  /// writer's stack of open tags stays balanced.
  /// </summary>
  protected void RenderItem( HtmlTextWriter output, String imageUrl, String href, String text )
  {
    if ( MITEBEX_Utils.HasReadableContent( ItemCssClass ) )
    {
      output.AddAttribute( HtmlTextWriterAttribute.Class, ItemCssClass );
    }

    output.RenderBeginTag( HtmlTextWriterTag.Div );

    if ( MITEBEX_Utils.HasReadableContent( imageUrl ) )
    {
      
			if ( MITEBEX_Utils.HasReadableContent( ItemImageCssClass ) )
      {
        output.AddAttribute( HtmlTextWriterAttribute.Class, ItemImageCssClass );
      }

      output.AddAttribute( HtmlTextWriterAttribute.Src, imageUrl );
      output.RenderBeginTag( HtmlTextWriterTag.Img );

    }

    if ( MITEBEX_Utils.HasReadableContent( href ) )
    {
      // The href and optional link class must be queued before RenderBeginTag opens the a element.
      output.AddAttribute( HtmlTextWriterAttribute.Href, href );
			if ( MITEBEX_Utils.HasReadableContent( ItemLinkCssClass ) )
      {
        output.AddAttribute( HtmlTextWriterAttribute.Class, ItemLinkCssClass );
      }
      output.RenderBeginTag( HtmlTextWriterTag.A );
     
    }

    // Write emits the text without HTML encoding.
    output.Write( text );

    // Closes the link first, then the image, reversing the opening order.
    if ( MITEBEX_Utils.HasReadableContent( href ) )
    {
      output.RenderEndTag();
    }

    if ( MITEBEX_Utils.HasReadableContent( imageUrl ) )
    {
      output.RenderEndTag();
    }

    output.RenderEndTag();
  }

  protected override Object SaveViewState()
  {
    // The array has eleven slots, and slot 0 holds the base class's own eight-entry array, so each
    // class restores only its part and passes slot 0 down.
    Object[] savedState = {
      base.SaveViewState(),
      UserName,
      EnableAddContact,
      EnableChat,
      EnableVoice,
      TextAddContact,
      TextChat,
      TextVoice,
      ImageUrlAddContact,
      ImageUrlChat,
      ImageUrlVoice
    };
    return savedState;
  }

  protected override void LoadViewState( Object savedState )
  {
    // Reads in the same order as SaveViewState; changing one list without the other shifts every
    // later cast.
    Int32 cnt = 0;
    Object[] state = ( Object[] )savedState;
    base.LoadViewState( state[ cnt++ ] );
    UserName = ( String )state[ cnt++ ];
    EnableAddContact = ( Boolean )state[ cnt++ ];
    EnableChat = ( Boolean )state[ cnt++ ];
    EnableVoice = ( Boolean )state[ cnt++ ];
    TextAddContact = ( String )state[ cnt++ ];
    TextChat = ( String )state[ cnt++ ];
    TextVoice = ( String )state[ cnt++ ];
    ImageUrlAddContact = ( String )state[ cnt++ ];
    ImageUrlChat = ( String )state[ cnt++ ];
    ImageUrlVoice = ( String )state[ cnt++ ];
  }

  protected void Page_Load( Object sender, EventArgs e )
  {
    // Load runs after view state is restored on a postback, so a UserName brought back from view
    // state keeps the control visible. Setting Visible to false stops the whole control from
    // rendering.
    if ( String.IsNullOrEmpty( UserName ) && !DesignMode )
    {
      Visible = false;
    }
  }

  #endregion
}
} // namespace FenreTix.Classes.Controls
