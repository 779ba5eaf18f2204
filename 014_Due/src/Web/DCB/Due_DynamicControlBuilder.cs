#region Using Directives
using System;
using System.Transactions;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;
using Due.Utils;
using Due.Web.DCB;
#endregion

namespace Due.Web.DCB
{
	/// <summary>
	/// Builder per interfacce dinamiche GUI che permette di costruire una interfaccia tramite configurazioni testuali.
	/// </summary>
	public class Due_DynamicControlBuilder
	{
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the Due_DynamicControlBuilder class.
		/// </summary>
		/// <history revision="02/02/2009">Creazione metodo</history>
		/// <history revision="03/04/2009">Corretti riferimenti ai tipi dei controlli, utilizzando i metodi di utilities</history>
		public Due_DynamicControlBuilder()
		{
			Due_ControlsDelegatesProvider controlsDelegateProvider = new Due_ControlsDelegatesProvider();
			_controlsDelegates = controlsDelegateProvider.GetDelegates();
			Due_ValidatorsDelegatesProvider validatorsDelegateProvider = new Due_ValidatorsDelegatesProvider();
			_validatorsDelegates = validatorsDelegateProvider.GetDelegates();
		}

		#endregion

		#region Instance Members

		/// <summary>
		/// Builds the specified owner control.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="configRoot">The config root.</param>
		/// <history revision="05/10/2009 01:54 PM">Baseline</history>
		/// <history revision="19/10/2009">Supporto parentID non obbligatorio</history>
		public void Build(Control ownerControl, XmlElement configRoot)
		{
			if (ownerControl == null) throw new ArgumentNullException("ownerControl", "IUnable to generate a dynamic GUI using a null owner control");
			if (configRoot == null) throw new ArgumentNullException("configRoot", "Unable to generate a dynamic GUI using a null configuration XmlElement");
			XmlElement groupsEl = Due_DynamicControlBuilderUtils.GetGroupsEl(configRoot);
			if (groupsEl == null) throw new ArgumentException("Unable to generate a dynamic GUI using an XML without the root of controls groups", "configRoot");

			foreach (XmlNode groupNode in groupsEl.ChildNodes)
			{
				XmlElement groupEl = groupNode as XmlElement;
				if (groupEl == null) continue;
				if (Due_DynamicControlBuilderUtils.IsVisible(groupEl))
				{
					this.AddGuiGroup(ownerControl, groupEl);
				} // if
			} // foreach group
		}

		/// <summary>
		/// Adds the gui group.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="groupEl">The group el.</param>
		/// <history revision="05/10/2009 02:08 PM">Baseline</history>
		private void AddGuiGroup(Control ownerControl, XmlElement groupEl)
		{
			string id = Due_DynamicControlBuilderUtils.GetId(groupEl);
			string name = Due_DynamicControlBuilderUtils.GetName(groupEl);

			// Add the group bar
			this.AddGroupNameLabel(ownerControl, groupEl, id, name);

			XmlElement guiItemsEl = Due_DynamicControlBuilderUtils.GetGuiItemsEl(groupEl);
			if (guiItemsEl != null)
			{
				// Add group gui items
				foreach (XmlNode guiItemNode in guiItemsEl.ChildNodes)
				{
					XmlElement guiItemEl = guiItemNode as XmlElement;
					if (guiItemEl == null) continue;
					this.AddGuiItem(ownerControl, guiItemEl, id);
				} // foreach gui item
			} // if there are items to add
		}

		/// <summary>
		/// Adds the group name label.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="groupEl">The group el.</param>
		/// <param name="groupId">The group id.</param>
		/// <param name="groupName">The group name.</param>
		/// <returns>The created label</returns>
		/// <history revision="05/10/2009 02:35 PM">Baseline</history>
		private Label AddGroupNameLabel(Control ownerControl, XmlElement groupEl, string groupId, string groupName)
		{
			Label newLabel = new Label();
			newLabel.ID = GetGroupLabelId(groupId);
			newLabel.Text = groupName;
			Due_DynamicControlBuilderUtils.SetLayout(newLabel, groupEl);
			ownerControl.Controls.Add((Control)newLabel);
			return newLabel;
		}

		/// <summary>
		/// Adds the GUI item.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="guiItemEl">The GUI item el.</param>
		/// <param name="groupId">The group id.</param>
		/// <history revision="05/10/2009 11:12 AM">Baseline</history>
		/// <history revision="02/10/2009">Solo parametri valorizzati</history>
		/// <history revision="19/10/2009">Sposto il codice aggiunta controllo in una funzione separata</history>
		private void AddGuiItem(Control ownerControl, XmlElement guiItemEl, string groupId)
		{
			// Add control's Label
			this.AddControlLabel(ownerControl, guiItemEl, groupId);

			// Add control
			WebControl newControl = AddControl(ownerControl, guiItemEl, groupId);

			// Add control's validators
			AddValidators(ownerControl, guiItemEl, groupId, newControl);
		}

		/// <summary>
		/// Adds the control's label.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="guiItemEl">The GUI item el.</param>
		/// <param name="groupId">The group id.</param>
		/// <returns>The created label</returns>
		/// <history revision="02/10/2009">Pubblicazione metodo</history>
		private Label AddControlLabel(Control ownerControl, XmlElement guiItemEl, string groupId)
		{
			string controlId = Due_DynamicControlBuilderUtils.GetId(guiItemEl);
			string complexLabel = Due_DynamicControlBuilderUtils.GetComplexLabel(guiItemEl);
			Label newLabel = new Label();
			newLabel.ID = GetControlLabelId(groupId, controlId);
			newLabel.Text = complexLabel;

			XmlElement complexLabelNode = Due_DynamicControlBuilderUtils.GetComplexLabelNode(guiItemEl);
			Due_DynamicControlBuilderUtils.SetLayout(newLabel, complexLabelNode);
			ownerControl.Controls.Add((Control)newLabel);
			return newLabel;
		}

		private WebControl AddControl(Control ownerControl, XmlElement guiItemEl, string groupId)
		{
			Type controlType = Due_DynamicControlBuilderUtils.GetControlType(guiItemEl);
			if (controlType == null)
			{
				throw new InvalidOperationException(@"Unknow control type '" + Due_DynamicControlBuilderUtils.GetControlTypeAssemblyQualifiedName(guiItemEl) +
																				"' for control '" + Due_DynamicControlBuilderUtils.GetId(guiItemEl) +
																				"' in group '" + groupId + "'");
			} // if

			Due_DynamicControlBuilderUtils.AddControlDelegate addControl = _controlsDelegates[controlType];
			if (addControl == null)
			{
				throw new InvalidOperationException(@"Unsupported control type " + controlType +
																				"' for control '" + Due_DynamicControlBuilderUtils.GetId(guiItemEl) +
																				"' in group '" + groupId + "'");
			} // else

			return addControl(ownerControl, guiItemEl, groupId);
		}

		/// <summary>
		/// Adds a set of validation rulez to the specified control.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="guiItemEl">The gui item el where looking for the validators node.</param>
		/// <param name="groupId">The group id.</param>
		/// <param name="ctrlToValidate">The control to validate.</param>
		/// <history revision="14/10/2009">Documentazione</history>
		/// <history revision="19/10/2009">Sposto il codice aggiunta validatore in una funzione separata</history>
		private void AddValidators(Control ownerControl, XmlElement guiItemEl, string groupId, WebControl ctrlToValidate)
		{
			XmlElement validators = guiItemEl["validationRules"];
			if (validators == null) return;
			
			foreach (XmlNode validator in validators)
			{
				XmlElement validatorItemEl = validator as XmlElement;
				if (validatorItemEl == null) continue;
				this.AddValidator(ownerControl, validatorItemEl, groupId, ctrlToValidate);
			} // foreach validator
		}

		/// <summary>
		/// Adds the validator.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="validatorItemEl">The validator item el.</param>
		/// <param name="groupId">The group id.</param>
		/// <param name="ctrlToValidate">The CTRL to validate.</param>
		/// <returns>The created validator</returns>
		/// <history>
		/// 	<revision date="19/10/2009">Estratto codice da metodo AddValidators per facilitare supportare XML non in lista</revision>
		/// </history>
		private BaseValidator AddValidator(Control ownerControl, XmlElement validatorItemEl, string groupId, WebControl ctrlToValidate)
		{
			Type ctrlType = Due_DynamicControlBuilderUtils.GetControlType(validatorItemEl);
			if (ctrlType == null)
			{
				throw new InvalidOperationException(@"Unknow validator type '" + Due_DynamicControlBuilderUtils.GetControlTypeAssemblyQualifiedName(validatorItemEl) +
																				"' for validation rule '" + Due_DynamicControlBuilderUtils.GetId(validatorItemEl) +
																				"' attached to control '" + ctrlToValidate.ID +
																				"' in group '" + groupId + "'");
			} // if

			Due_DynamicControlBuilderUtils.AddValidatorDelegate addValidator = _validatorsDelegates[ctrlType];
			if (addValidator == null)
			{
				throw new InvalidOperationException(
					@"Unsupported validator type " + ctrlType +
					"' for control '" + ctrlToValidate.ID +
					"' in group '" + groupId + "'"
				);
			} // else

			return addValidator(ownerControl, validatorItemEl, groupId, ctrlToValidate);
		}

		#endregion

		/// <summary>
		/// Gets the id of the label generated for the specified group.
		/// </summary>
		/// <param name="groupId">The group id.</param>
		/// <returns>The id of the group label</returns>
		private static string GetGroupLabelId(string groupId)
		{
			return "GroupLbl_" + groupId;
		}

		/// <summary>
		/// Gets the id of control label.
		/// </summary>
		/// <param name="groupId">The group id.</param>
		/// <param name="controlId">The control id.</param>
		/// <returns>The id of the control label</returns>
		private static string GetControlLabelId(string groupId, string controlId)
		{
			return "GroupLbl_" + groupId + "_CtrlLbl_" + controlId;
		}

		#region Instance Data

		private readonly Due_ControlsDelegates _controlsDelegates;
		private readonly Due_ValidatorsDelegates _validatorsDelegates;

		#endregion
	}
}
