/*
 * Draws a boxed block whose body is the Description text and whose child controls form a toolbar
 * that can sit in one of ten places. Each render hook of the base box is overridden to check
 * ToolbarPosition, so it can emit the toolbar before or after the base output. RenderToolbar
 * decides whether a wrapping div is written at all. RenderToolbarContent drops empty literal
 * children and joins the rest with the configured head, separator and tail strings. All settings
 * round-trip through an eight-slot view state array.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using log4net;
using System.Web.UI;

namespace FenreTix.Classes.Controls {
  [
    ToolboxData("<{0}:MITEBEX_HeaderBox runat=server></{0}:MITEBEX_HeaderBox>"),
    DefaultProperty("Title"),
    PersistChildren(true),
    ParseChildren(false)
  ]
  public sealed class MITEBEX_HeaderBox : MITEBEX_BaseBoxedWebControl, GenericInterfaces.MITEBEX_IHasDescription, GenericInterfaces.MITEBEX_IHasDescription<string> {
    /// <summary>
    /// Each value is matched in exactly one override: the row hooks handle the Before/Between/After
    /// values and RenderTitle, RenderBody and RenderFooter handle the Inside values.
    /// </summary>
    public enum MITEBEX_ToolbarPosition {
      BeforeTitle,
      InsideTitleBefore, InsideTitleAfter,
      BetweenTitleAndBody,
      InsideBodyBefore, InsideBodyAfter,
      BetweenBodyAndFooter,
      InsideFooterBefore, InsideFooterAfter,
      AfterFooter
    }

    /// <summary>
    /// Used only when a toolbar child fails to render outside design mode.
    /// </summary>
    private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_HeaderBox));
    private string _description;
    private string _toolbarItemsHead;
    private string _toolbarItemsTail;
    private string _toolbarCssClass;

    [Category("Appearance"), Bindable(true), DefaultValue(""), Browsable(true), Localizable(true)]
    public string Description
    {
      get { return _description; }
      set { _description = value; }
    }

    [Category("Appearance"), Bindable(true), DefaultValue(""), Browsable(true), Localizable(false)]
    public string ToolbarCssClass
    {
      get { return _toolbarCssClass; }
      set { _toolbarCssClass = value; }
    }
    
    [Category("Appearance"), Bindable(true), DefaultValue(true), Browsable(true), Localizable(false)]
    public bool ShowToolbar {
      get { return _showToolbar; }
      set { _showToolbar = value; }
    }

    private MITEBEX_ToolbarPosition _toolbarPosition = MITEBEX_ToolbarPosition.AfterFooter;
    [Category("Appearance"), Bindable(true), Browsable(true), Localizable(false), DefaultValue(MITEBEX_ToolbarPosition.AfterFooter)]
    public MITEBEX_ToolbarPosition ToolbarPosition
    {
      get { return _toolbarPosition; }
      set { _toolbarPosition = value; }
    }

    /// <summary>
    /// Returns true as soon as any non-null child is visible. A whitespace-only literal counts here
    /// even though RenderToolbarContent later skips it.
    /// </summary>
    [Category("Appearance"), Bindable(true), Browsable(true), Localizable(false)]
    public bool ToolbarHasContent  
    {
      get
      {
        if(Controls == null)
        {
          return false;
        }
        for(int i = 0; i < Controls.Count; i++)
        {
          if(Controls[i] != null && Controls[i].Visible)
          {
            return true;
          }
        }
        return false;
      }
    }

    private string _toolbarItemsSeparator = string.Empty;
    [Category("Appearance"), Bindable(true), Browsable(true), Localizable(false), DefaultValue("")]
    public string ToolbarItemsSeparator
    {
      get { return _toolbarItemsSeparator; }
      set { _toolbarItemsSeparator = value; }
    }

    [Category("Appearance"), Bindable(true), Browsable(true), Localizable(false)]
    public string ToolbarItemsHead
    {
      get { return _toolbarItemsHead; }
      set { _toolbarItemsHead = value; }
    }

    [Category("Appearance"), Bindable(true), Browsable(true), Localizable(false)]
    public string ToolbarItemsTail
    {
      get { return _toolbarItemsTail; }
      set { _toolbarItemsTail = value; }
    }

    private bool _showToolbar = true;
    /// <summary>
    /// The body counts as filled only when MITEBEX_Utils.HasReadableContent accepts Description.
    /// </summary>
    public override bool BodyHasContent {
      get { return Classes.Utils.MITEBEX_Utils.HasReadableContent(Description); }
    }

    /// <summary>
    /// Slots are read back by position, so a new property must be appended at the same index in
    /// both this array and LoadViewState.
    /// </summary>
    protected override object SaveViewState() {
      object[] state = {
                         base.SaveViewState(),//0
                         Description,//1
                         ToolbarCssClass,//2
                         ShowToolbar,//3
                         ToolbarPosition,//4
                         ToolbarItemsHead,//5
                         ToolbarItemsSeparator,//6
                         ToolbarItemsTail//7
                       };
      return state;
    }

    protected override void LoadViewState(object savedState) {
      object[] state = (object[])savedState;

      // The running index reads slots in the same order they were written.
      int o = 0;
      base.LoadViewState(state[o++]);
      Description = (string)state[o++];
      ToolbarCssClass = (string)state[o++];
      // The unboxing casts throw if a slot holds null or a different type.
      ShowToolbar = (bool)state[o++];
      ToolbarPosition = (MITEBEX_ToolbarPosition)state[o++];
      ToolbarItemsHead = (string)state[o++];
      ToolbarItemsSeparator = (string)state[o++];
      ToolbarItemsTail = (string)state[o++];
    }

    protected override void RenderTitleRow(HtmlTextWriter output)
    {
      // BeforeTitle emits the toolbar ahead of the entire title row, while the Inside positions
      // are handled within RenderTitle.
      if(ToolbarPosition == MITEBEX_ToolbarPosition.BeforeTitle)
      {
        RenderToolbar(output);
      }
      base.RenderTitleRow(output);
    }

    protected override void RenderBodyRow(HtmlTextWriter output)
    {
      if (ToolbarPosition == MITEBEX_ToolbarPosition.BetweenTitleAndBody)
      {
        RenderToolbar(output);
      }
      base.RenderBodyRow(output);
    }

    protected override void RenderFooterRow(HtmlTextWriter output)
    {
      // The footer row hook covers both the Between and After positions because it is the last row
      // drawn.
      if (ToolbarPosition == MITEBEX_ToolbarPosition.BetweenBodyAndFooter)
      {
        RenderToolbar(output);
      }
      base.RenderFooterRow(output);
      if (ToolbarPosition == MITEBEX_ToolbarPosition.AfterFooter)
      {
        RenderToolbar(output);
      }
    }

    protected override void RenderTitle(HtmlTextWriter output)
    {
      if (ToolbarPosition == MITEBEX_ToolbarPosition.InsideTitleBefore)
      {
        RenderToolbar(output);
      }

      base.RenderTitle(output);

      if (ToolbarPosition == MITEBEX_ToolbarPosition.InsideTitleAfter)
      {
        RenderToolbar(output);
      }
    }
    
    protected override void RenderFooter(HtmlTextWriter output)
    {
      if (ToolbarPosition == MITEBEX_ToolbarPosition.InsideFooterBefore)
      {
        RenderToolbar(output);
      }

      base.RenderFooter(output);

      if (ToolbarPosition == MITEBEX_ToolbarPosition.InsideFooterAfter)
      {
        RenderToolbar(output);
      }
    }

    protected override void RenderBody(HtmlTextWriter output)
    {
      if (ToolbarPosition == MITEBEX_ToolbarPosition.InsideBodyBefore)
      {
        RenderToolbar(output);
      }

      // In the designer an empty description is replaced by the base class's placeholder so the
      // box stays visible.
      if(!BodyHasContent && DesignMode)
      {
        output.Write(DesignModeBodyContent);
      }
      else
      {
        output.Write(Description);
      }

      if (ToolbarPosition == MITEBEX_ToolbarPosition.InsideBodyAfter)
      {
        RenderToolbar(output);
      }
    }

    private void RenderToolbar(HtmlTextWriter output)
    {
      // All three gates must pass: ShowToolbar true, and either a visible child or design mode.
      if(ShowToolbar)
      {
        if(ToolbarHasContent || DesignMode)
        {
          if (Classes.Utils.MITEBEX_Utils.HasReadableContent(ToolbarCssClass))
          {
            // AddAttribute attaches to the next RenderBeginTag, so it must run before the div is
            // opened.
            output.AddAttribute(HtmlTextWriterAttribute.Class, ToolbarCssClass, false);
          }
          output.RenderBeginTag(HtmlTextWriterTag.Div);
          RenderToolbarContent(output);
          output.RenderEndTag();
        }
      }
    }
    private void RenderToolbarContent(HtmlTextWriter output)
    {
      if(DesignMode)
      {
        output.RenderBeginTag(HtmlTextWriterTag.Div);
        output.Write("TOOLBAR IS VISIBLE AND HAS " + Controls.Count + " CONTROLS");
        output.RenderEndTag();
      }
      // Non-literal children are kept even when invisible. Literals are dropped when
      // HasReadableContent rejects their text. For example, children [literal, A, literal, B] with
      // empty literals give [A, B].
      List<Control> validControls = new List<Control>();
      for(int i = 0; i < Controls.Count; i++)
      {
        Control child = Controls[i];
        if(child != null)
        {
          bool isLiteralControl = Classes.Reflection.MITEBEX_UtilsReflection.IsInstanceDerivedFromType(child, typeof(LiteralControl));
          bool isInvalid = false;
          if(isLiteralControl)
          {
            isInvalid = !Classes.Utils.MITEBEX_Utils.HasReadableContent(((LiteralControl)child).Text);
          }
          if(!isInvalid)
          {
            validControls.Add(child);
          }
        }
      }
      if (DesignMode)
      {
        output.RenderBeginTag(HtmlTextWriterTag.Div);
        // This difference also counts null children as literals.
        output.Write("NON-LITERAL CONTROLS=" + validControls.Count + "; LITERAL CONTROLS=" + (Controls.Count - validControls.Count));
        output.RenderEndTag();
      }

      // With [A, B] the output is Head, A, Separator, B, Tail. A single child gets both Head and
      // Tail, and an empty list writes none of the three strings.
      for(int i = 0; i < validControls.Count; i++)
      {
        Control child = validControls[i];
        // A failing child is reported and the loop continues. If the last child throws, its Tail
        // is not written.
        try
        {
          if(i == 0)
          {
            output.Write(ToolbarItemsHead);
          }
          else
          {
            output.Write(ToolbarItemsSeparator);
          }
          child.RenderControl(output);
          if(i == validControls.Count - 1)
          {
            output.Write(ToolbarItemsTail);
          }
        }
        catch (Exception x)
        {
          String msg = "RenderToolbarContent: Unable to render children " + child;
          if (DesignMode)
          {
            output.RenderBeginTag(HtmlTextWriterTag.Div);
            output.Write(msg + "<br/>" + x.Message);
            output.RenderEndTag();
          }
          else
          {
            _log.Error(msg, x);
          }
        }
      }
    }
  }
}
