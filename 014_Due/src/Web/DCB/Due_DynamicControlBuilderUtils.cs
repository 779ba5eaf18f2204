#region Using Directives

using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;
using Due.Utils;
using Due.Web.DCB;

#endregion

namespace Due.Web.DCB
{
	internal class Due_DynamicControlBuilderUtils
	{
		/// <summary>
		/// Add the control delegate is a mean to add the passed GUI item node 
		/// to a web control. This delegate is implemented by the 
		/// provider classes
		/// </summary>
		/// <history>
		/// 	<revision date="18/02/2009">Commentario</revision>
		/// </history>
		public delegate WebControl AddControlDelegate(Control ownerControl, XmlElement guiItemEl, string groupId);

		/// <summary>
		/// Add the validator delegate is a mean to add the passed 
		/// validator item element and its rules to a validator (RegularExpressionValidator, RangeValidator, and so on) 
		/// added to the specified control and group.
		/// </summary>
		/// <history revision="14/10/2009">Pubblicazione</history>
		public delegate BaseValidator AddValidatorDelegate(Control ownerControl, XmlElement validatorItemEl, string groupId, WebControl ctrlToValidate);

		#region Public Static Methods

		/// <summary>
		/// Gets the XML node which defines the groups.
		/// </summary>
		/// <param name="configRoot">The config root.</param>
		/// <returns>The groups element</returns>
		/// <history revision="10/10/2009">Pubblicazione</history>
		internal static XmlElement GetGroupsEl(XmlElement configRoot)
		{
			return configRoot["groups"];
		}

		internal static XmlElement GetGuiItemsEl(XmlElement guiItemEl)
		{
			return guiItemEl["guiItems"];
		}

		/// <summary>
		/// Determina quando un nodo è visibile nel pannello GUI.
		/// </summary>
		/// <param name="el">The el.</param>
		/// <returns><c>true</c> se l'elemento è visibile, altrimenti <c>false</c></returns>
		internal static bool IsVisible(XmlElement el)
		{
			return Due_XmlUtils.GetAttributeValue(el, "visible", "") == "1";
		}

		/// <summary>
		/// Gets the first layout able child node.
		/// </summary>
		/// <param name="guiItemEl">The gui item el.</param>
		/// <returns>The layout element</returns>
		/// <history revision="06/10/2009 12:50">Baseline</history>
		internal static XmlElement GetLayoutChildNode(XmlElement guiItemEl)
		{
			return guiItemEl["layout"];
		}

		/// <summary>
		/// Gets the skin id.
		/// </summary>
		/// <param name="guiItemEl">The gui item el.</param>
		/// <returns>The skin id</returns>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static string GetSkinId(XmlElement guiItemEl)
		{
			XmlElement layoutNode = GetLayoutChildNode(guiItemEl);
			if (layoutNode == null) return null;
			return Due_XmlUtils.GetChildText(layoutNode, "skinID", "");
		}

		/// <summary>
		/// Gets the CSS class.
		/// </summary>
		/// <param name="guiItemEl">The gui item el.</param>
		/// <returns>The CSS class</returns>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static string GetCssClass(XmlElement guiItemEl)
		{
			XmlElement layoutNode = GetLayoutChildNode(guiItemEl);
			if (layoutNode == null) return null;
			return Due_XmlUtils.GetChildText(layoutNode, "cssClass", "");
		}

		/// <summary>
		/// Gets the CSS style.
		/// </summary>
		/// <param name="guiItemEl">The gui item el.</param>
		/// <returns>The CSS style</returns>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static string GetCssStyle(XmlElement guiItemEl)
		{
			XmlElement layoutNode = GetLayoutChildNode(guiItemEl);
			if (layoutNode == null) return null;
			return Due_XmlUtils.GetChildText(layoutNode, "cssStyle", "");
		}

		/// <summary>
		/// Gets the id.
		/// </summary>
		/// <param name="el">The el.</param>
		/// <returns>The id</returns>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static string GetId(XmlElement el)
		{
			return Due_XmlUtils.GetAttributeValue(el, "id", "");
		}

		/// <summary>
		/// Gets the submit when change value.
		/// </summary>
		/// <param name="el">The el.</param>
		/// <returns><c>true</c> if the control submits when its value changes</returns>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static bool GetSubmitOnChange(XmlElement el)
		{
			return (Due_XmlUtils.GetAttributeValue(el, "submitOnChange", "") == "1");
		}

		/// <summary>
		/// Gets the value of the internal XML node 'isSelected'.
		/// </summary>
		/// <param name="el">The node which contains the value of whether the item is selected.</param>
		/// <returns><c>true</c> or <c>false</c></returns>
		/// <history>
		///   <revision number="1">
		///     <date value="03/04/2009" />
		///     <action item="---">Create function</action>
		///   </revision>
		/// </history>
		internal static bool GetIsSelected(XmlElement el)
		{
			return Due_XmlUtils.GetAttributeValue(el, "isSelected", "") == "1";
		}

		/// <summary>
		/// Gets the type of control of the specified element
		/// </summary>
		/// <param name="el">DCB node element which contains the control item</param>
		/// <returns>The control type</returns>
		/// <history>
		///   <revision number="1">
		///     <date value="03/04/2009" />
		///     <action item="---">Create function</action>
		///   </revision>
		/// </history>
		internal static Type GetControlType(XmlElement el)
		{
			return Due_ReflectionUtils.GetType(GetControlTypeAssemblyQualifiedName(el), true, true, true, true, true);
		}

		/// <summary>
		/// Gets the AssemblyQualifiedName of the type of control of the specified element
		/// </summary>
		/// <param name="el">DCB node element which contains the control item</param>
		/// <returns>The assembly qualified name of the control type</returns>
		/// <history>
		///   <revision number="1">
		///     <date value="03/04/2009" />
		///     <action item="---">Create function</action>
		///   </revision>
		/// </history>
		internal static string GetControlTypeAssemblyQualifiedName(XmlElement el)
		{
			return Due_XmlUtils.GetAttributeValue(el, "type", "");
		}

		/// <summary>
		/// Gets the name.
		/// </summary>
		/// <param name="el">The el.</param>
		/// <returns>The name</returns>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static string GetName(XmlElement el)
		{
			return Due_XmlUtils.GetChildText(el, "name", "");
		}

		/// <summary>
		/// Gets the label.
		/// </summary>
		/// <param name="guiItem">The gui item.</param>
		/// <returns>The label</returns>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static string GetLabel(XmlElement guiItem)
		{
			return Due_XmlUtils.GetChildText(guiItem, "label", "");
		}

		/// <summary>
		/// Gets the complex label.
		/// </summary>
		/// <param name="guiItem">The gui item.</param>
		/// <returns>The text of the complex label</returns>
		/// <history revision="02/10/2009">Commentato</history>
		internal static string GetComplexLabel(XmlElement guiItem)
		{
			XmlElement labelNode = GetComplexLabelNode(guiItem);
			if (labelNode == null) throw new ArgumentException("Cannot find the label node inside the node " + guiItem.Name);
			return Due_XmlUtils.GetChildText(labelNode, "text", "");
		}

		/// <summary>
		/// Gets the complex label node.
		/// </summary>
		/// <param name="guiItem">The gui item.</param>
		/// <returns>The complex label element</returns>
		/// <history revision="02/10/2009">Commentato</history>
		internal static XmlElement GetComplexLabelNode(XmlElement guiItem)
		{
			if (guiItem == null) throw new ArgumentException("Cannot get the label text node from a null 'guiItem' node");
			return guiItem["complexLabel"];
		}

		/// <summary>
		/// Gets the value.
		/// </summary>
		/// <param name="el">The el.</param>
		/// <returns>The value</returns>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static string GetValue(XmlElement el)
		{
			return Due_XmlUtils.GetChildText(el, "value", "");
		}

		/// <summary>
		/// Sets the layout.
		/// </summary>
		/// <param name="tb">The tb.</param>
		/// <param name="guiItemEl">The gui item el.</param>
		/// <history revision="05/10/2009 01:57 PM">Baseline</history>
		internal static void SetLayout(WebControl tb, XmlElement guiItemEl)
		{
			tb.SkinID = GetSkinId(guiItemEl);
			tb.CssClass = GetCssClass(guiItemEl);
			Due_ControlsUtils.SetStyle(tb.Style, GetCssStyle(guiItemEl));
		}

		/// <summary>
		/// Gets a value of a specified node by extracting the child element with 
		/// the specified type and reading its inner text.
		/// </summary>
		/// <param name="parametersEl">The validator el.</param>
		/// <param name="id">The id.</param>
		/// <returns>The parameter value</returns>
		/// <history revision="19/10/2009">Commentato codice</history>
		internal static string GetParameterValueById(XmlElement parametersEl, string id)
		{
			foreach (XmlNode childNode in parametersEl)
			{
				XmlElement parameterNode = childNode as XmlElement;
				if (parameterNode != null && GetId(parameterNode) == id)
				{
					// Read the parameter value
					return parameterNode.InnerText;
				} // if slected parameter node
			} // foreach parameters

			throw new InvalidOperationException("Cannot find the parameter '" + id + "'");
		}

		#endregion
	}
}
