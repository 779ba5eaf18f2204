#region Using Directives

using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;
using Due.Utils;

#endregion

namespace Due.Web.DCB
{
	/// <summary>
	/// Provides the delegate for each controls
	/// </summary>
	/// <history revision="19/09/2009">Baseline</history>
	internal class Due_ControlsDelegatesProvider
	{
		/// <summary>
		/// getDelegates returns the delegates for all types of controls.
		/// </summary>
		/// <returns>The delegates indexed by control type</returns>
		internal Due_ControlsDelegates GetDelegates()
		{
			Due_ControlsDelegates resultDictionary = new Due_ControlsDelegates();
			resultDictionary.Add(typeof (TextBox).AssemblyQualifiedName,
				new Due_DynamicControlBuilderUtils.AddControlDelegate(AddTextBox));
			resultDictionary.Add(typeof (DropDownList).AssemblyQualifiedName,
				new Due_DynamicControlBuilderUtils.AddControlDelegate(AddDropDownList));

			return resultDictionary;
		}

		#region Introduced Code

		// Provides the delegates for each controls

		#region TextBox

		/// <summary>
		/// Aggiunge una textbox al sistema. 
		/// </summary>
		/// <param name="ownerControl">Il controllo in cui aggiungere la textbox</param>
		/// <returns>La textbox generata</returns>
		internal static WebControl AddTextBox(Control ownerControl, XmlElement guiItemEl, string groupId)
		{
			// Check parameters
			if (ownerControl == null) throw new ArgumentNullException("ownerControl", "Cannot add a TB to a null owner control");
			if (guiItemEl == null) throw new ArgumentNullException("guiItemEl", "Cannot add a TB with a null gui item element");
			if (!Due_StringUtils.HasContent(groupId)) throw new ArgumentNullException("groupId", "Cannot add a TB to an invalid group ID");

			// Initialize control
			string controlId = Due_DynamicControlBuilderUtils.GetId(guiItemEl);
			TextBox newTB = new TextBox();
			newTB.ID = GetControlId(groupId, controlId);
			newTB.Text = Due_DynamicControlBuilderUtils.GetValue(guiItemEl);
			Due_DynamicControlBuilderUtils.SetLayout(newTB, guiItemEl);
			newTB.AutoPostBack = Due_DynamicControlBuilderUtils.GetSubmitOnChange(guiItemEl);
            newTB.EnableViewState = false;

			// Add to controller
			ownerControl.Controls.Add(newTB);
			return newTB;
		}

		#endregion

		#region DropDownList

		/// <summary>
		/// Aggiunge una DropDownList al controllo specificato
		/// </summary>
		/// <param name="ownerControl">Il controllo di riferimento in cui aggiungere la DropDownList</param>
		/// <param name="guiItemEl">Il nodo GUI_ITEMS</param>
		/// <param name="groupId">L'identificativo del gruppo (con funzione di namespace)</param>
		/// <returns>La DropDownList aggiunta</returns>
		/// <history>
		///   <revision number="1">
		///     <date value="03/04/2009" />
		///     <action item="---">Create function</action>
		///   </revision>
		/// </history>
		internal static WebControl AddDropDownList(Control ownerControl, XmlElement guiItemEl, string groupId)
		{
			try
			{
				if (ownerControl == null) throw new ArgumentNullException("ownerControl", "Cannot add a DDL to a null owner control");
				if (guiItemEl == null) throw new ArgumentNullException("guiItemEl", "Cannot add a DDL with a null gui item element");
				if (!Due_StringUtils.HasContent(groupId)) throw new ArgumentNullException("groupId", "Cannot add a DDL to an invalid group ID");
				string controlId = Due_DynamicControlBuilderUtils.GetId(guiItemEl);
				if (!Due_StringUtils.HasContent(controlId)) throw new InvalidOperationException("Cannot add a DDL with an invalid control ID");

				// Initialize control
				DropDownList newDDL = new DropDownList();
				newDDL.ID = GetControlId(groupId, controlId);
				Due_DynamicControlBuilderUtils.SetLayout(newDDL, guiItemEl);
				newDDL.AutoPostBack = Due_DynamicControlBuilderUtils.GetSubmitOnChange(guiItemEl);
                newDDL.EnableViewState = false;

				// Add items to DDL
				XmlElement guiItemsEl = Due_DynamicControlBuilderUtils.GetGuiItemsEl(guiItemEl);
				if (guiItemsEl != null)
				{
					// Read the guiItems into a list
					XmlNodeList items = guiItemsEl.ChildNodes;
					if (items != null)
					{
						foreach (XmlNode itemNode in items)
						{
							XmlElement guiItemItem = itemNode as XmlElement;
							if (guiItemItem == null) continue;
							AddListItem(newDDL, guiItemItem);
						} // foreach
					} // if
				} // if

				//Add the DDL to the owner control
				if (ownerControl.Controls == null) throw new InvalidOperationException("Cannot add list items from a null list");
				ownerControl.Controls.Add(newDDL);

				return newDDL;
			}
			catch (Exception ex)
			{
				throw new InvalidOperationException("Unexpected error", ex);
			} // try
		}

		/// <summary>
		/// Aggiunge un elemento alla lista del controllo specificato
		/// </summary>
		/// <param name="ownerControl">Il controllo di riferimento in cui aggiungere la DropDownList</param>
		/// <param name="guiItemEl">L'oggetto del nodo GUI_ITEMS_ITEM</param>
		/// <history>
		///   <revision number="1">
		///     <date value="03/04/2009" />
		///     <action item="---">Create function</action>
		///   </revision>
		/// </history>
		private static void AddListItem(ListControl ownerControl, XmlElement guiItemEl)
		{
			if (ownerControl == null) throw new ArgumentNullException("ownerControl", "Cannot add a list item to a null owner control");
			if (guiItemEl == null) throw new ArgumentNullException("guiItemEl", "Cannot add a list item with a null gui item element");

			ListItem item = new ListItem();
			item.Selected = Due_DynamicControlBuilderUtils.GetIsSelected(guiItemEl);
			item.Text = Due_DynamicControlBuilderUtils.GetLabel(guiItemEl);
			item.Value = Due_DynamicControlBuilderUtils.GetValue(guiItemEl);

			ownerControl.Items.Add(item);
		}

		#endregion

		#endregion

		/// <summary>
		/// Gets the control id.
		/// </summary>
		/// <history revision="7/10/2009">Pubblicazione</history>
		private static string GetControlId(string groupId, string controlId)
		{
			return "Group_" + groupId + "_Ctrl_" + controlId;
		}
	}
}
