/*
 * Extends the borderless image button with an optional caption Label whose text is the
 * Description. When a description is present, RenderControl wraps the button and label in a div
 * carrying CssClass. Otherwise it puts CssClass directly on the button. ImageCssClass maps onto
 * the base button's own class, while CssClass is a separate wrapper class kept in this control's
 * view state.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Web;

namespace FenreTix.Classes.Controls
{
  [
  ToolboxData("<{0}:MITEBEX_ImageButton runat=server></{0}:MITEBEX_ImageButton>"),
  DefaultProperty("Text")
  ]
  public sealed class MITEBEX_ImageButton : MITEBEX_BorderlessImageButton, GenericInterfaces.MITEBEX_IHasDescription, GenericInterfaces.MITEBEX_IHasDescription<String>
  {

    #region Child interface
    public MITEBEX_ImageButton()
      : base()
    {
    }

    protected override void CreateChildControls()
    {
      // With ID "save" the label gets ID "save_label". The label is added before the base creates
      // its children.
      _lazyLabel = new Label();
      _lazyLabel.ID = ID + "_label";
      Controls.Add(_lazyLabel);
      base.CreateChildControls();
    }

    protected override void Render(HtmlTextWriter writer)
    {
      if(Visible)
      {
        base.Render(writer);
      }
    }
    public override void RenderControl(HtmlTextWriter writer)
    {
      // Description reads the label, so child controls must exist before the check.
      EnsureChildControls();

      if(Classes.Utils.MITEBEX_Utils.HasReadableContent(Description))
      {
        writer.AddAttribute(HtmlTextWriterAttribute.Class, _myCssClass, false);
        writer.RenderBeginTag(HtmlTextWriterTag.Div);
        base.RenderControl(writer);
        // The label copies the button's Visible and Enabled state at render time.
        _lazyLabel.Visible = Visible;
        _lazyLabel.Enabled = Enabled;
        // The padding separates the caption from the image.
        _lazyLabel.Style.Add(HtmlTextWriterStyle.PaddingLeft, "3px");
        _lazyLabel.RenderControl(writer);
        writer.RenderEndTag();
      }
      else
      {
        // This overwrites the base class, so ImageCssClass returns the wrapper class afterwards.
        base.CssClass = _myCssClass;
        base.RenderControl(writer);
      }
    }

    [
    Bindable(true),
    Category("Misc"),
    DefaultValue(""),
    Browsable(true),
    Localizable(true)
    ]
    public String Description
    {
      get
      {
        // The label is created on first access, so the getter and setter work before
        // CreateChildControls would normally run. The text is held on the label, not in this
        // control's state array.
        EnsureChildControls();
        return _lazyLabel.Text;
      }
      set
      {
        EnsureChildControls();
        _lazyLabel.Text = value;
      }
    }

    Label _lazyLabel;

    [
    Bindable(true),
    Category("Misc"),
    DefaultValue(""),
    Browsable(true),
    Localizable(true)
    ]
    public String ImageCssClass
    {
      get
      {
        return base.CssClass;
      }
      set
      {
        base.CssClass = value;
      }
    }
    
    [
    Bindable(true),
    Category("Misc"),
    DefaultValue(""),
    Browsable(true),
    Localizable(true)
    ]
    public String CssClass
    {
      get
      {
        return _myCssClass;
      }
      set
      {
        _myCssClass = value;
      }
    }
    private String _myCssClass = String.Empty;

    protected override object SaveViewState()
    {
      // Slot 0 holds the base state and slot 1 the wrapper class. LoadViewState reads them in this
      // order.
      object[] state = {
        base.SaveViewState()/*0*/,
        _myCssClass/*1*/
      };
      return state;
    }

    protected override void LoadViewState(object savedState)
    {
      object[] state = (object[])savedState;

      int o = 0;
      base.LoadViewState(state[o++]);
      _myCssClass = (String)state[o++];
    }
    #endregion // Child interface
  }
}
