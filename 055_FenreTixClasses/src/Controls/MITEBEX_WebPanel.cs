/*
 * Renders a panel that, for browsers whose name contains IE with a major version above 4, is
 * wrapped in a table with a rounded header holding the title and optional print and minimize
 * icons, and can be collapsed in the browser. The panel's own HTML is first rendered into a string
 * and then placed in the table's body cell. A hidden text box carries the collapsed state: a
 * page-wide client script toggles it, and on postback LoadPostData reads it back into Closed.
 * Other browsers get the plain panel, optionally framed by a grey border. Images come from the
 * application path plus SkinName plus /Images/.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Drawing;

namespace FenreTix.Classes.Controls
{
    #region '	MITEBEX_WebPanel	'
    
	/// <summary>
	/// Summary for MITEBEX_WebPanel.
	/// </summary>
	[ToolboxData("<{0}:MITEBEX_WebPanel runat=server Expandable='true' id='MITEBEXWebPanel' Width='200px'></{0}:MITEBEX_WebPanel>")]
    public class  MITEBEX_WebPanel : System.Web.UI.WebControls.Panel, System.Web.UI.IPostBackDataHandler
	{

		#region 'Private variable Declaration'		
		/// <summary>
		/// This is the folder the header and icon images are loaded from. It is built in the
		/// constructor and rebuilt whenever SkinName is set while an HTTP context exists.
		/// </summary>
		private string _imgPath = null;
		private string _skinName = string.Empty;
		/// <summary>
		/// These flags and the colour fields below are plain fields, not view state, so they hold
		/// only what markup or code sets on the current request.
		/// </summary>
		private bool _hasMinimize = true;
		private bool _hasPrint = true;
		/// <summary>
		/// Transparent means no colour is applied to the body row; see BuildControlTree.
		/// </summary>
		private Color _bodyBackColor = Color.Transparent;
		/// <summary>
		/// This string is used as a raw CSS colour in the header cells' background styles.
		/// </summary>
		private string _tabBackColor = "#99CCFF";
		private string _headerTextColor = "black";
		#endregion


		#region 	'Constructor'
		/// <summary>
		/// Seeds the view-state-backed properties with their defaults. Values written before view
		/// state tracking starts are not persisted, so each new instance applies them again on
		/// every request.
		/// </summary>
		public MITEBEX_WebPanel(): base()
		{
			try
			{
				this.Expandable = true;
				this.RenderInBox = false;
				this.Title = "Panel";
				this.Font.Name = "verdana";
                this.Font.Size = FontUnit.Point(10);
				this.Margin =2;
				this.Closed = false;
				this.ForeColor = System.Drawing.Color.Black;
				this.BorderColor = System.Drawing.Color.DodgerBlue;
				// SkinName is still empty here, so with an application path of /app this yields
				// /app/Images/. Outside a request, e.g. in a designer, HttpContext.Current is
				// null; the resulting exception is only written to the console, and _imgPath stays
				// null.
				_imgPath  = System.Web.HttpContext.Current.Request.ApplicationPath + this._skinName + "/Images/";						
			}
			catch(Exception exception)
			{
				System.Console.Write("MITEBEX:" + exception.Message);
			}
		}
		#endregion
							
		/// <summary>
		/// Expandable, RenderInBox, Closed, Title and Margin live in view state. A missing entry
		/// converts to false, an empty string or 0.
		/// </summary>
		[Browsable(true), Description("Makes the control expandable on demand."), Category("Validation"), DefaultValue("true")]
		public bool Expandable
		{
			get 
			{
				return Convert.ToBoolean(this.ViewState["Expandable"]);
			}
			set 
			{ 
				this.ViewState["Expandable"] = value; 
			}
		}

		[Browsable(true), Description("Render the contents in the box."), Category("Misc"), DefaultValue("false")]
		public bool RenderInBox
		{
			get 
			{
				return Convert.ToBoolean(this.ViewState["RenderInBox"]);
			}
			set 
			{ 
				this.ViewState["RenderInBox"] = value; 
			}
		}

		[Browsable(true), DefaultValue("false"), Description("Whether the contents of the expandable panel must be visible."), Category("Validation")]
		public bool Closed
		{
			get 
			{
				return Convert.ToBoolean(this.ViewState["Closed"]);
			}
			set 
			{ 
				this.ViewState["Closed"] = value; 
			}
		}

		[Description("The text displayed as the caption of the expandable panel."), DefaultValue("Panel"), Browsable(true), Category("Behavior")]
		public String Title
		{
			get 
			{
				return Convert.ToString(this.ViewState["Title"]);
			}
			set 
			{ 
				this.ViewState["Title"] = value; 
			}
		}

		/// <summary>
		/// Margin is applied only in expandable mode, as a pixel margin on the panel div, e.g. 2
		/// renders margin:2px.
		/// </summary>
		[DefaultValue("2"), Browsable(true), Description("Margin to use if the panel is expandable."), Category("Appearance")]
		public int Margin
		{
			get 
			{
				return Convert.ToInt32(this.ViewState["Margin"]);
			}
			set 
			{ 
				this.ViewState["Margin"] = value; 
			}
		}

		[DefaultValue("BasicNuggetSkin"), Description("Skinname to be used in nugget."), Category("Behavior"), Browsable(true)]
		public string SkinName
		{
			get
			{
				return this._skinName;
			}
			set
			{
				// No separator is inserted between the application path and the skin name, e.g.
				// /app and /Blue give /app/Blue/Images/. Without an HTTP context the previous path
				// is kept.
				this._skinName = value;
				if (System.Web.HttpContext.Current != null)
					this._imgPath = System.Web.HttpContext.Current.Request.ApplicationPath + this._skinName + "/Images/";
			}
		}

		[Browsable(true), Category("Validation"), DefaultValue("true"), Description("Whether to show minimize icon on screen or not.")]
		public bool HasMinimize
		{
			get
			{
				return this._hasMinimize;
			}
			set
			{
				this._hasMinimize = value;
			}
		}

		[Description("Whether to show Print icon on screen or not."), DefaultValue("true"), Browsable(true), Category("Validation")]
		public bool HasPrint
		{
			get
			{
				return this._hasPrint;
			}
			set
			{
				this._hasPrint = value;
			}
		}
		
		/// <summary>
		/// DefaultMinimize is an alias for Closed; both read and write the same view-state entry.
		/// </summary>
		[DefaultValue("false"), Category("Appearance"), Description("Render it minimized by default or not."), Browsable(true)]
		public bool DefaultMinimize
		{
			get
			{
				return this.Closed;
			}
			set
			{
				this.Closed = value;
			}
		}

		public System.Drawing.Color BodyBackColor
		{
			get
			{
				return this._bodyBackColor;
			}
			set
			{
				this._bodyBackColor = value;
			}
		}
		
		public string TabBackColor
		{
			get
			{
				return this._tabBackColor;
			}
			set
			{
				this._tabBackColor = value;
			}
		}
				
		public string HeaderTextColor
		{
			get
			{
				return this._headerTextColor;
			}
			set
			{
				this._headerTextColor = value;
			}
		}
						
		#region 'IPostBackDataHandler Implementation'		
		/// <summary>
		/// Runs on postback because OnLoad registers the control with RegisterRequiresPostBack. It
		/// reads the hidden box's value, posted under a name ending in _hdnMinimizeState. Example:
		/// Closed was false and the client script wrote true, so Closed becomes true and the method
		/// returns true. A missing value converts to false; text other than true or false makes
		/// Convert.ToBoolean throw FormatException.
		/// </summary>
		public virtual bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
		{
			bool thisClosedOld = this.Closed;
			// Load the minimized state and report whether it has been changed
			bool thisClosedNew = Convert.ToBoolean(postCollection[postDataKey + "_hdnMinimizeState"]);

			if (!thisClosedOld.Equals(thisClosedNew))
			{
				this.Closed = thisClosedNew;
				return true;
			}	
			else
				return false;
		}
		/// <summary>
		/// The page calls this after LoadPostData returns true, but nothing is raised, so a change
		/// of the collapsed state produces no server event.
		/// </summary>
		public virtual void RaisePostDataChangedEvent()
		{
			// This control doesn't implement data change events
		}
		#endregion


		#region 'Event Overrides'
		/// <summary>
		/// Chooses the layout from the requesting browser and registers the control for post data.
		/// Any exception, e.g. when there is no Page, is only written to the console, and loading
		/// continues.
		/// </summary>
		protected override void OnLoad(System.EventArgs e)
		{
			base.OnLoad(e);

			try
			{
				bool leIE = false;
				System.Web.HttpBrowserCapabilities browser = this.Page.Request.Browser;
				// Only a browser name containing IE in upper case with a major version above 4
				// keeps the expandable layout; e.g. IE 6 passes, while Firefox fails.
				if ((browser.Browser.ToUpper().IndexOf("IE") > -1) && (browser.MajorVersion > 4)) 
				{
					leIE = true;
				}

				// For every other browser, the Expandable and RenderInBox values from markup are
				// overridden on each load.
				if(!leIE)
				{
					this.Expandable = false;
					this.RenderInBox = true;
				}
				
				//When a property of control changes cause postback & change the control state accoridngly.
				Page.RegisterRequiresPostBack(this);				
			}
			catch(Exception exception)
			{
				System.Console.Write("MITEBEX:" + exception.Message);
			}
		}

		/// <summary>
		/// Render this control to the output parameter specified.
		/// </summary>
		/// <param name="output"> The HTML writer to write out to </param>
		protected override void Render(HtmlTextWriter output)
		{
            // In design mode only a placeholder label is written, skipping all panel markup.
            if (this.DesignMode) // If in designmode, render an simple label.
                RenderDesignMode(output);
            else
                RenderNotDesignMode(output);
		}

        private void RenderDesignMode(HtmlTextWriter output)
        {
            Label lblText = new Label();
            lblText.Text = "DesignMode==true";
            lblText.RenderControl(output);
        }
        
        private void RenderNotDesignMode(HtmlTextWriter output)
        {
			try
			{
				if(this.Expandable) //Render as expandable panel.
				{
					String theId = this.ID;

					// Margin and collapsed state go on the panel div itself. When Closed, only the
					// div is hidden with display:none; the header table stays visible.
					this.Style["margin"] = this.Margin.ToString() + "px";
					this.Style["display"] = this.Closed ? "none" : string.Empty;

					// The configured width is saved because the inner div is rendered at 100%
					// inside the table; it is restored once the string has been captured.
					Unit theWidth = this.Width;
					//By default, make it 100% so that curved table is drawn 100%, we will reassign later.
					this.Width = Unit.Percentage(100);

					//Render control panel output in string.
					TextBox thehdnMinimizeState = new TextBox();
					// The box is hidden by CSS but is still a text input, so its value posts back
					// with the form. Its ID suffix must match what LoadPostData and the client
					// script look for.
					thehdnMinimizeState.Attributes.Add("style","display:none");
					thehdnMinimizeState.ID = theId + "_" + "hdnMinimizeState";
					thehdnMinimizeState.Text = this.Closed.ToString();		
					// The box is added during Render, after LoadPostData has run, so its text
					// always starts from the current Closed value.
					this.Controls.Add(thehdnMinimizeState);											
					
					System.IO.StringWriter theSw = new System.IO.StringWriter();					
					HtmlTextWriter thePanelWriter = new HtmlTextWriter(theSw);					
					// The div, including the hidden box, is rendered into a string so it can be
					// placed inside the table's body cell.
					base.Render(thePanelWriter);

					string theString = theSw.ToString();

					//Reastablish width. This will be used when rending the panel in html.
					this.Width = theWidth;

					//Build control tree.		
					BuildControlTree(output,theId,theString);
				}
				else //Leave it to the framework to handle the rendering as if it is a normal panel.
				{
					// In the non-expandable case the output is a plain panel, or, with
					// RenderInBox, the same panel with a grey border.
					if(!this.RenderInBox)
						base.Render (output);
					else
						RenderContentsInBox(output);
				}
			}
			catch(Exception exception)
			{
				// A rendering failure is only written to the console.
				System.Console.Write("MITEBEX:" + exception.Message);
			}
        }	

		/// <summary>
		/// OnPreRender method to dynamically register the client script of the control.
		/// </summary>
		protected  override void OnPreRender(System.EventArgs e)
		{
			base.OnPreRender(e);
			// Registering here, before Render, lets the style and script block be emitted with the
			// page.
			CreateClientScript();
		}
		#endregion

		#region 'Private methods'
		/// <summary>
		/// Wraps the pre-rendered panel HTML in a table with one header row of up to five cells and
		/// one body row whose single cell holds the panel markup. The table is rendered straight to
		/// output.
		/// </summary>
		private void BuildControlTree(HtmlTextWriter output,string id,string panelOutput)
		{
			try
			{

				//Build the header table.				
				Table theBasePanelStyleTable = new System.Web.UI.WebControls.Table();
				// The table ID is the panel ID plus _thePanel; the client script targets the inner
				// div by the plain panel ID instead.
				theBasePanelStyleTable.ID = id + "_"  + "thePanel";
				theBasePanelStyleTable.CellPadding = 0;
				theBasePanelStyleTable.CellSpacing = 0;				
				theBasePanelStyleTable.Width = Unit.Percentage(100);
				theBasePanelStyleTable.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center;
				theBasePanelStyleTable.Style.Add("margin","0 0 0 0px");

				TableRow theHeaderRow = new System.Web.UI.WebControls.TableRow();

					#region 'Cell 1 - Left margin'
					TableCell theCell1 = new System.Web.UI.WebControls.TableCell();
					theCell1.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left;					
					theCell1.Style.Add("width","10px");					
					// The corner image sits on the tab colour, e.g. #99CCFF
					// url(/app/Images/topleft.gif) top left no-repeat.
					theCell1.Style.Add("background",_tabBackColor + " " + "url(" + _imgPath + "topleft.gif) top left no-repeat");
					theCell1.Text  = "&nbsp;";
					theHeaderRow.Cells.Add(theCell1);
					#endregion

					#region 'Cell 2 - Panel name'
					TableCell theCell2 = new System.Web.UI.WebControls.TableCell();
					theCell2.Style.Add("background-Color",_tabBackColor);
					theCell2.Wrap = false;
					theCell2.Attributes.Add("onselectstart","return false");
					// Double-clicking the title toggles the panel only when minimizing is enabled.
					// The onselectstart handler above stops the double-click from selecting the
					// title text.
					if(_hasMinimize)
						theCell2.Attributes.Add("ondblclick","javascript:MinMaxTableCurvePanel('" + id + "')");
					#region 'Title Controls'
					Literal theTitle = new Literal();					
					// The title and header colour are concatenated into the markup as given; the
					// CSS class comes from the registered style block.
					theTitle.Text = "<P class=PanelCurveTitleStyle>" + "<font color='" + _headerTextColor + "'>" + this.Title + "&nbsp;</font></P>";
					theCell2.Controls.Add(theTitle);
					#endregion
					theHeaderRow.Cells.Add(theCell2);
					#endregion

					#region 'Cell 3 - Print icon'
					if(_hasPrint)
					{
						TableCell theCell3 = new System.Web.UI.WebControls.TableCell();
						theCell3.Style.Add("background-Color",_tabBackColor);
						theCell3.Wrap = false;
						theCell3.Width = Unit.Pixel(20);
						
						System.Web.UI.WebControls.Image theImagePrint = new System.Web.UI.WebControls.Image();
						theImagePrint.AlternateText = "Print View";
						theImagePrint.BorderWidth = Unit.Pixel(0);						
						theImagePrint.Style.Add("cursor","hand");
						theImagePrint.Attributes.Add("onclick","javascript:PrintTableCurvePanel('" + id + "')");
						theImagePrint.ImageAlign =  System.Web.UI.WebControls.ImageAlign.AbsMiddle;					
						theImagePrint.ImageUrl = _imgPath + "print.gif";				
						theCell3.Controls.Add(theImagePrint);

						theHeaderRow.Cells.Add(theCell3);	
					}	
					#endregion

					#region 'Cell 4 - Minimize icon'
					if(_hasMinimize)
					{
						TableCell theCell4 = new System.Web.UI.WebControls.TableCell();
						theCell4.Style.Add("background-Color",_tabBackColor);
						theCell4.Wrap = false;
						theCell4.Width = Unit.Pixel(20);
						
						System.Web.UI.WebControls.Image theImagePlusMinus = new System.Web.UI.WebControls.Image();
						theImagePlusMinus.ID = id + "_" + "imgPlusMinus";
						theImagePlusMinus.AlternateText = "Minimize/Maximize the Panel";
						theImagePlusMinus.BorderWidth = Unit.Pixel(0);						
						theImagePlusMinus.Style.Add("cursor","hand");
						theImagePlusMinus.Attributes.Add("onclick","javascript:MinMaxTableCurvePanel('" + id + "')");						
						theImagePlusMinus.ImageAlign =  System.Web.UI.WebControls.ImageAlign.AbsMiddle;
						// The icon shows the state at render time: plus when collapsed, minus when
						// expanded. After that the client script swaps it, finding it by the
						// _imgPlusMinus suffix.
						theImagePlusMinus.ImageUrl = _imgPath + (this.Closed ? "plus.gif" : "minus.gif");
						theCell4.Controls.Add(theImagePlusMinus);

						theHeaderRow.Cells.Add(theCell4);	
					}					
					#endregion

					#region 'Cell 5 - Right margin'
					TableCell theCell5 = new System.Web.UI.WebControls.TableCell();
					theCell5.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right;
					theCell5.Width = System.Web.UI.WebControls.Unit.Pixel(10);
					theCell5.Style.Add("width","10px");	
					theCell5.Style.Add("background",_tabBackColor + " " + "url(" + _imgPath + "topright.gif) top right no-repeat");
					theCell5.Text = "&nbsp;";
					theHeaderRow.Cells.Add(theCell5);
					#endregion

				//Add header row to header table.
				theBasePanelStyleTable.Rows.Add(theHeaderRow);
					
				//Build the body and footer sections.
				#region 'Build body and footer section'				

				int theColumnSpan = 3;
				// The body cell spans every header cell: the two margins and the title always,
				// plus print and minimize when shown. Both on gives 5; both off gives 3.
				if(_hasPrint)
					theColumnSpan++;
				if(_hasMinimize)
					theColumnSpan++;

				TableRow theBodyRow = new System.Web.UI.WebControls.TableRow();
				// Transparent serves as the unset value, so the row gets a background only when a
				// colour was assigned.
				if(_bodyBackColor != Color.Transparent)
					theBodyRow.BackColor = _bodyBackColor;

				// The cell's Text is set to the captured panel HTML, which is emitted unencoded.
				TableCell theCell1_1 = new System.Web.UI.WebControls.TableCell();
				theCell1_1.ColumnSpan = theColumnSpan;

				//Concatenate the outputs and send it to control.
				theCell1_1.Text  = panelOutput;
				theCell1_1.Style.Add("BORDER", "#cccccc 1px solid");
				theCell1_1.Style.Add("padding","0 0 0 0px");
				theCell1_1.Style.Add("margin","0 0 0 0px");				

				theBodyRow.Cells.Add(theCell1_1);
				theBasePanelStyleTable.Rows.Add(theBodyRow);	
				#endregion
				
				theBasePanelStyleTable.RenderControl(output);
			}
			catch(Exception exception)
			{
				System.Console.Write("MITEBEX:" + exception.Message);
			}		
		}

		/// <summary>
		/// Build a client script for control.
		/// </summary>
		private void CreateClientScript()
		{	
			try
			{
				// _imgPath is embedded in the script, so all panels of this type on a page share
				// the image folder of whichever panel registered first. MinMaxTableCurvePanel
				// flips the hidden box between true and false, shows or hides the div with the
				// given ID, and swaps the icon. PrintTableCurvePanel copies that div's inner HTML
				// into a new window and prints it on load.
				string clientScript = @"
						<style>						
							P.PanelCurveTitleStyle
							{
 								font-family:verdana;
 								font-size: 12px;
								font-weight : bold;
								text-align: center;  								
							}
						</style>						
						<script language=javascript>
						var imgPath='" + _imgPath + @"';																												
						function MinMaxTableCurvePanel(cntrlId)
						{
							//Get state from hidden control.
                            var appoElement = document.getElementById(cntrlId);
                            var appoMinimizeStateElement = document.getElementById(cntrlId+'_hdnMinimizeState');
                            var appoImgPlusMinusElement = document.getElementById(cntrlId+'_imgPlusMinus');
							var closed_TableCurvePanel = appoMinimizeStateElement.value;							
							if ( closed_TableCurvePanel.toLowerCase() == 'true' )
							{
								appoElement.style.display = '';
								appoMinimizeStateElement.value=false;
								appoImgPlusMinusElement.src = imgPath + 'minus.gif';
							}
							else 
							{
								appoElement.style.display = 'none';
								appoMinimizeStateElement.value = true;
								appoImgPlusMinusElement.src = imgPath + 'plus.gif';
							}
						}
						
						function PrintTableCurvePanel(cntrlId)
						{								
							var objDiv = document.getElementById(cntrlId);
							var winTableCurvePanel = window.open('','winTableCurvePanelId','');
							winTableCurvePanel.document.write('<html><head><title>Print</title></head><body onload=\'javascript:window.print()\'>');
							winTableCurvePanel.document.write(objDiv.innerHTML);
							winTableCurvePanel.document.write('</body></html>');
							winTableCurvePanel.focus();
						}
						</script>
			";
				
				//Register the client script now.
				if (!Page.ClientScript.IsClientScriptBlockRegistered("TableCurvePanel_Script")) 
				{
					// The block is keyed by this control's type and a fixed name, so several
					// panels emit one block.
					Page.ClientScript.RegisterClientScriptBlock(GetType(), "TableCurvePanel_Script", clientScript);
				}
			}
			catch(Exception exception)
			{
				System.Console.Write("MITEBEX:" + exception.Message);
			}
		}

		/// <summary>
		/// Used for non-expandable panels with RenderInBox. It adds a 1px grey border and zero
		/// padding and margin to the panel's own style, then renders it normally.
		/// </summary>
		private void RenderContentsInBox(HtmlTextWriter output)
		{
			this.Style.Add("BORDER", "#cccccc 1px solid");
			this.Style.Add("padding","0 0 0 0px");
			this.Style.Add("margin","0 0 0 0px");		
			base.Render (output);
		}
		#endregion
	}
	
    #endregion
}
