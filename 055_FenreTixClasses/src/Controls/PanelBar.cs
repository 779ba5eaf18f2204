/*
 * Implements a panel bar: a scrolling panel whose items, parsed from markup as item tags, are laid
 * out in a table either one per row or all in one row. The control builder maps item tags to the
 * item type, and AddParsedSubObject collects them into Items instead of the child controls. On
 * each render the table is rebuilt so the item at SelectedIndex is marked selected. An event
 * bubbled up from an item changes SelectedIndex and raises SelectedIndexChanged. Selection and
 * layout settings survive postbacks through a custom view-state array; the items themselves are
 * not saved there.
 */
#region Using Directives
using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Security.Permissions;
#endregion

namespace FenreTix.Classes.Controls
{

    #region 'PanelBar'

	/// <summary>
	/// Summary of PanelBar.
	/// </summary>
	[ParseChildren(false), PersistChildren(false)]
	[ControlBuilderAttribute(typeof(MITEBEX_PanelBarControlBuilder))]
	[Designer(typeof(MITEBEX_PanelBarControlDesigner))]
	
	[ ToolboxData( "<{0}:MITEBEX_PanelBar runat=server></{0}:MITEBEX_PanelBar>" ) ]
	public class MITEBEX_PanelBar : MITEBEX_ScrollPanel, INamingContainer 
	{
		#region 'Private variable Declaration'
		/// <summary>
		/// Created once per instance, filled by AddParsedSubObject, and moved into table cells by
		/// CreateChildControls.
		/// </summary>
		private readonly MITEBEX_PanelBarItemCollection _panelBarItems;
		/// <summary>
		/// -1 means no selection, so SelectedItem returns null and no item is marked selected.
		/// </summary>
		private int _selectedIndex;
		private string _imageUrl;
		private int _itemSpacing;
		private int _itemPadding;
		private Color _selectionForeColor;
		private Color _selectionBackColor;
		private MITEBEX_ItemOrientation _orientation;
		private VerticalAlign _verticalAlign;
		#endregion

		#region 'Public Event Declaration'
		/// <summary>
		/// Event handler to handle Selected Index Changed
		/// </summary>
		[Category("Action")]
		public event EventHandler SelectedIndexChanged;
		#endregion

		#region 'Constructor'
		/// <summary>
		/// Default Constructor.
		/// </summary>
		public MITEBEX_PanelBar() 
		{
			_panelBarItems = new MITEBEX_PanelBarItemCollection();
			_selectedIndex = -1;
			_imageUrl = null;
			// A value of -1 leaves the table's CellPadding and CellSpacing unset, so no attribute
			// is rendered.
			_itemSpacing = -1;
			_itemPadding = -1;
			_selectionForeColor = Color.White;
			_selectionBackColor = Color.DarkBlue;
			_orientation = MITEBEX_ItemOrientation.Vertical;
			// Size and colours go through the base style, which keeps its own view state; the
			// remaining fields are saved by SaveViewState below.
			Width = Unit.Pixel(100);
			Height = Unit.Pixel(300);
			BackColor = Color.Gray;
			ForeColor = Color.White;
			HorizontalAlign = HorizontalAlign.Center;
			VerticalAlign = VerticalAlign.Top;
		}
		#endregion

		#region 'Overrides'
		/// <summary>
		/// Packs the base state and the eight custom fields into a fixed-order array. LoadViewState
		/// reads by position, so a new field must take the same position in both methods.
		/// </summary>
		protected override object SaveViewState() 
		{
			object[] state = {base.SaveViewState(),
								 _selectedIndex, 
								 _imageUrl, 
								 _itemPadding, 
								 _itemSpacing, 
								 _selectionForeColor, 
								 _selectionBackColor, 
								 _orientation, 
								 _verticalAlign};

			return state;
		}

		protected override void LoadViewState(object savedState) 
		{
			object[] state = (object[]) savedState;

			int i = 0;

			// Slot 0 holds the base panel's state.
			base.LoadViewState(state[i++]);
			_selectedIndex = (int) state[i++];
			_imageUrl = (string) state[i++];
			_itemPadding = (int) state[i++];
			_itemSpacing = (int) state[i++];
			_selectionForeColor = (Color) state[i++];
			_selectionBackColor = (Color) state[i++];
			_orientation = (MITEBEX_ItemOrientation)state[i++];
			// This is the last slot, index 8, so it is read without incrementing.
			_verticalAlign = (VerticalAlign) state[i];
		}
		#endregion

		#region 'Properties'
		/// <summary>
		/// Selected Index Property.By default the selectedindex is -1
		/// </summary>
		[Category("Misc")]
		[DefaultValue(-1)]
		public int SelectedIndex 
		{
			get 
			{
				return _selectedIndex;
			}
			set 
			{
				_selectedIndex = value;
			}
		}

		/// <summary>
		/// Control background colors.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(typeof(Color), "Gray")]
		public override Color BackColor 
		{
			get 
			{ 
				return base.BackColor;
			}
			set 
			{
				base.BackColor = value;
			}
		}

		/// <summary>
		/// Fore colors of the control.
		/// </summary>
		[DefaultValue(typeof(Color), "White")]
		[Category("Appearance")]
		public override Color ForeColor 
		{
			get 
			{
				return base.ForeColor; 
			}
			set 
			{
				base.ForeColor = value;
			}
		}
			
		/// <summary>
		/// Horizontal Align of the Panel Contents.
		/// </summary>
		[Category("Layout")]
		[DefaultValue(typeof(HorizontalAlign), "Center")]
		public override HorizontalAlign HorizontalAlign 
		{
			get 
			{
				return base.HorizontalAlign;
			}
			set 
			{
				base.HorizontalAlign = value;
			}
		}

		/// <summary>
		/// Vertical Align of the Contents
		/// </summary>
		[DefaultValue(typeof(VerticalAlign), "Top")]
		[Category("Layout")]
		public VerticalAlign VerticalAlign 
		{
			get 
			{
				return _verticalAlign;
			}
			set 
			{
				_verticalAlign = value;
			}
		}

		/// <summary>
		/// The selected item.
		/// </summary>
		[Browsable(false)]
		public MITEBEX_PanelBarItem SelectedItem 
		{
			get 
			{
				// An out-of-range index, including the default -1, yields null rather than an
				// exception.
				if (SelectedIndex < 0 || SelectedIndex >= this.Items.Count) 
				{
					return null;
				}
				return Items[SelectedIndex];
			}
		}
		
		/// <summary>
		/// Image to Use as the background image
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(null)]
		public string ImageUrl 
		{
			get 
			{
				return _imageUrl;
			}
			set 
			{
				_imageUrl = value;
			}
		}
		
		/// <summary>
		/// Fore color related to the Selctionchange
		/// </summary>
		[DefaultValue(typeof(Color), "White")]
		[Category("Appearance")]
		public Color SelectionForeColor 
		{
			get 
			{
				return _selectionForeColor;
			}
			set 
			{
				_selectionForeColor = value;
			}
		}

		/// <summary>
		/// Background color related to the selectionchange
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(typeof(Color), "DarkBlue")]
		public Color SelectionBackColor 
		{
			get 
			{
				return _selectionBackColor;
			}
			set 
			{
				_selectionBackColor = value;
			}
		}
		
		/// <summary>
		/// Specify the padding of contents
		/// </summary>
		[DefaultValue(-1)]
		[Category("Layout")]
		public int ItemPadding 
		{
			get 
			{
				return _itemPadding;
			}
			set 
			{
				_itemPadding = value;
			}
		}
		
		/// <summary>
		/// Spacing between individual items
		/// </summary>
		[DefaultValue(-1)]
		[Category("Layout")]
		public int ItemSpacing 
		{
			get 
			{
				return _itemSpacing;
			}
			set 
			{
				_itemSpacing = value;
			}
		}
		
		/// <summary>
		/// Sets the Vertical or Horizontal Orientation.Upon Vertical, the contents of the 
		/// PanelBar is Arranged Vertically Upon Horizontal, the contents are arranged horizontally.
		/// </summary>
		[Category("Layout")]
		[DefaultValue(typeof(MITEBEX_ItemOrientation), "Vertical")]
		public MITEBEX_ItemOrientation Orientation 
		{
			get 
			{
				return _orientation;
			}
			set 
			{
				_orientation = value;
			}
		}
				
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerDefaultProperty)]
		[Category("Misc")]
		public MITEBEX_PanelBarItemCollection Items 
		{
			get 
			{
				return _panelBarItems;
			}
		}
		#endregion

		#region 'Adds the Subobjects'		
		/// <summary>
		/// Method to add subobject to the control
		/// </summary>
		/// <param name="obj"></param>
		protected override void AddParsedSubObject(object obj) 
		{
			// Item tags go into Items, not Controls, so they are placed only when
			// CreateChildControls puts them into cells. Any other parsed object goes to the base
			// panel.
			MITEBEX_PanelBarItem item = obj as MITEBEX_PanelBarItem;
			if (item != null) 
			{
				Items.Add(item);
			} 
			else 
			{
				base.AddParsedSubObject(obj);
			}
		}
		#endregion

		
		#region 'Creates Child Controls'
		/// <summary>
		/// Creates one row per item, each with a full-width cell, so items stack top to bottom. Row
		/// and cell alignment and wrapping follow the bar's own settings.
		/// </summary>
		protected void CreateVerticalAlignedItems(Table table) 
		{
            table.Width = Unit.Percentage(100);

			foreach (MITEBEX_PanelBarItem item in _panelBarItems) 
			{
				TableRow tr = new TableRow();
				tr.VerticalAlign = VerticalAlign;
				tr.Width = Unit.Percentage(100);
				table.Rows.Add(tr);
				
				TableCell td = new TableCell();
				td.HorizontalAlign = HorizontalAlign;
				td.Controls.Add(item);
				td.Wrap = Wrap;
				tr.Cells.Add(td);
			}
		}
				
		/// <summary>
		/// Creates a single full-height row with one cell per item, so items sit side by side.
		/// </summary>
		protected void CreateHorizontalAlignedItems(Table table) 
		{
			table.Height = Unit.Percentage(100);

			TableRow tr = new TableRow();
			tr.Height = Unit.Percentage(100);
			tr.VerticalAlign = VerticalAlign;
			table.Rows.Add(tr);
			
			foreach (MITEBEX_PanelBarItem item in _panelBarItems) 
			{
				TableCell td = new TableCell();
				td.HorizontalAlign = HorizontalAlign;
				td.Controls.Add(item);
				td.Wrap = Wrap;
				tr.Cells.Add(td);
			}
		}

		protected override void CreateChildControls() 
		{
			Table table = new Table();
			table.CellPadding = _itemPadding;
			table.CellSpacing = _itemSpacing;
			Controls.Add(table);
			
			// Any Orientation other than Horizontal gives the vertical layout.
			if (Orientation == MITEBEX_ItemOrientation.Horizontal) 
			{
				CreateHorizontalAlignedItems(table);
			} 
			else 
			{
				CreateVerticalAlignedItems(table);
			}
			
			foreach (MITEBEX_PanelBarItem item in _panelBarItems) 
			{
				// Sets Selected on the item whose position equals SelectedIndex and clears it on
				// the others; with -1 none is marked.
				item.Selected = (_panelBarItems.IndexOf(item) == SelectedIndex);
			}
			base.CreateChildControls();
		}
		#endregion

		#region 'Event related to the control'
		/// <summary>
		/// Handles events bubbled from items: the sender's position becomes SelectedIndex, and
		/// SelectedIndexChanged fires only when that position differs. E.g. with 0 selected, an
		/// event from the third item sets 2 and fires; a second event from it changes nothing.
		/// Returning true stops item events here; other senders return false and keep bubbling.
		/// </summary>
		protected override bool OnBubbleEvent(object sender, EventArgs e) 
		{
			MITEBEX_PanelBarItem item = sender as MITEBEX_PanelBarItem;
			if (item != null) 
			{
				int index = _panelBarItems.IndexOf(item);
				if (index != SelectedIndex) 
				{
					SelectedIndex = index;
					if (SelectedIndexChanged != null) 
					{
						SelectedIndexChanged(this, new EventArgs());
					}
				}
			}
			return item != null;
		}
		#endregion

		#region 'Rendering of Control'
		protected override void Render(HtmlTextWriter writer) 
		{
			// Clearing the flag makes EnsureChildControls run CreateChildControls again, so a
			// SelectedIndex changed by a bubbled event after the first build is reflected in the
			// Selected flags.
			ChildControlsCreated = false;
			EnsureChildControls();
			// Base rendering also adds the overflow styles from the scroll panel.
			base.Render (writer);
		}
		#endregion

	}

    #endregion

    #region ' PanelBarControlBuilder '
	
	/// <summary>
	/// Summary of PanelBarControlBuilder.
	/// </summary>
	public class MITEBEX_PanelBarControlBuilder : System.Web.UI.ControlBuilder 
	{	
		public override Type GetChildControlType(string tagName, System.Collections.IDictionary attributes) 
		{
			// Any tag whose lower-cased name contains panelbaritem, with or without a prefix,
			// becomes an item; other tags get null.
			if (tagName.ToLower().IndexOf("panelbaritem") >= 0) 
			{
				return typeof(MITEBEX_PanelBarItem);
			}
			return null;
		}
	}

    #endregion

    #region ' PanelBarControlDesigner '
	
	/// <summary>
	/// Summary of PanelBarControlDesigner.
	/// </summary>
	public class MITEBEX_PanelBarControlDesigner : System.Web.UI.Design.ControlDesigner 
	{
		public override string GetDesignTimeHtml() 
		{
			// Renders the bar through its normal rendering into a string for the design surface.
			MITEBEX_PanelBar pbar = (MITEBEX_PanelBar) Component;
			using (System.IO.StringWriter sw = new System.IO.StringWriter())
			{
				using (System.Web.UI.HtmlTextWriter htw = new System.Web.UI.HtmlTextWriter(sw))
				{
					pbar.RenderControl(htw);
					return sw.ToString();
				}
			}
		}
	}

    #endregion
}
