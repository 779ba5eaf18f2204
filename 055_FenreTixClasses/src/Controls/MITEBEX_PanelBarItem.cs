/*
 * Shows one panel bar entry as an image button, a line break and a link button, and both buttons
 * report their clicks upward with the item as the source. Colours, font and the fallback image
 * come from the MITEBEX_PanelBar reached through the parent's naming container, and Selected chooses
 * between the normal and selection colours. The selected flag, text and image URL persist in view
 * state. Children are rebuilt just before rendering, so values changed after creation still show.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

using FenreTix.Classes.Web;

namespace FenreTix.Classes.Controls {
  public class MITEBEX_PanelBarItem : MITEBEX_BaseWebControl, INamingContainer {
    private bool _selected;
    private string _text;
    private string _imageUrl;

    public MITEBEX_PanelBarItem() {
      _selected = false;
      _text = "Item";
      _imageUrl = null;
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
    public MITEBEX_PanelBar PanelBar {
      // The cast throws InvalidCastException unless the parent's naming container is an
      // MITEBEX_PanelBar.
      get { return (MITEBEX_PanelBar) Parent.NamingContainer; }
    }

    protected override void CreateChildControls() {
      base.CreateChildControls();

      ImageButton imageButton = new ImageButton();
      imageButton.ToolTip = Text;
      // An item with no ImageUrl of its own falls back to the bar's image.
      imageButton.ImageUrl = ImageUrl ?? PanelBar.ImageUrl;
      imageButton.Click += ImageButtonClick;
      Controls.Add(imageButton);

      Controls.Add(new LiteralControl("<br />"));

      LinkButton linkButton = new LinkButton();
      linkButton.Text = Text;
      linkButton.Font.CopyFrom(PanelBar.Font);
      linkButton.BackColor = Selected ? PanelBar.SelectionBackColor : PanelBar.BackColor;
      linkButton.ForeColor = Selected ? PanelBar.SelectionForeColor : PanelBar.ForeColor;
      linkButton.Click += LinkButtonClick;
      Controls.Add(linkButton);
    }

    private void ImageButtonClick(Object sender, ImageClickEventArgs e) {
      // Passing this rather than the button as source lets the container tell which item was
      // clicked.
      RaiseBubbleEvent(this, e);
    }


    private void LinkButtonClick(Object sender, EventArgs e) {
      RaiseBubbleEvent(this, e);
    }

    protected override object SaveViewState() {
      // The slot order here must match the indexes LoadViewState reads.
      object[] state = new object[] {
        base.SaveViewState(), _selected, _text, _imageUrl
      };

      return state;
    }

    protected override void LoadViewState(object savedState) {
      object[] state = (object[]) savedState;
      base.LoadViewState(state[0]);
      _selected = (bool) state[1];
      _text = (string) state[2];
      _imageUrl = (string) state[3];
    }

    protected internal bool Selected {
      get { return _selected; }
      set { _selected = value; }
    }

    [Category("Appearance"), DefaultValue(null)]
    public string Text {
      get { return _text; }
      set { _text = value; }
    }

    [Category("Appearance"), DefaultValue(null)]
    public string ImageUrl {
      get { return _imageUrl; }
      set { _imageUrl = value; }
    }

    protected override void Render(HtmlTextWriter writer) {
      // Resetting the flag makes EnsureChildControls run CreateChildControls again, so Selected
      // and the bar's current colours apply at render time.
      ChildControlsCreated = false;
      EnsureChildControls();
      base.Render(writer);
    }
  }
}
