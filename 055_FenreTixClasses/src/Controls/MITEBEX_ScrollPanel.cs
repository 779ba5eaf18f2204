/*
 * Renders a panel whose div carries CSS overflow-x and overflow-y styles, so each axis can scroll
 * or clip on its own. The two scroll-style properties are read only at render time, after the base
 * panel has added its own attributes.
 */
#region Using Directives
using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

#endregion

namespace FenreTix.Classes.Controls
{
	/// <summary>
	/// Summary of ScrollPanel.
	/// </summary>

    #region ' ScrollPanel '
	
	[ ToolboxData( "<{0}:MITEBEX_ScrollPanel runat=server></{0}:MITEBEX_ScrollPanel>" ) ]
	public class MITEBEX_ScrollPanel : System.Web.UI.WebControls.Panel 
	{

		#region 'Private Variable Declaration'
		/// <summary>
		/// These are plain fields, not view state, so a value set in code is lost on postback
		/// unless it is set again. The DefaultValue attribute only guides the designer; each field
		/// starts at the enum's zero value.
		/// </summary>
		private MITEBEX_ScrollingStyle _horizontalScrollStyle;
		private MITEBEX_ScrollingStyle _verticalScrollStyle;
		#endregion

		#region 'Overrides'
		protected override void AddAttributesToRender(HtmlTextWriter writer)
		{
			base.AddAttributesToRender (writer);
			// The enum member name is lower-cased to form the CSS value, e.g. Visible gives
			// visible.
			writer.AddStyleAttribute("OVERFLOW-X", this.HorizontalScrollStyle.ToString().ToLower());
			writer.AddStyleAttribute("OVERFLOW-Y", this.VerticalScrollStyle.ToString().ToLower());
		}
		#endregion


		#region 'Propeties'

		[DefaultValue(typeof(MITEBEX_ScrollingStyle), "Visible")]
		[Category("Appearance")]
		public MITEBEX_ScrollingStyle HorizontalScrollStyle 
		{
			get 
			{
				return _horizontalScrollStyle;
			}
			set 
			{
				_horizontalScrollStyle = value;
			}
		}

		[DefaultValue(typeof(MITEBEX_ScrollingStyle), "Visible")]
		[Category("Appearance")]
		public MITEBEX_ScrollingStyle VerticalScrollStyle 
		{
			get 
			{
				return _verticalScrollStyle;
			}
			set 
			{
				_verticalScrollStyle = value;
			}
		}
		#endregion

	}

    #endregion
}
