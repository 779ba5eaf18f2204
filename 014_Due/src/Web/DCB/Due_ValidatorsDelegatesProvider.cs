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
	/// <history revision="08/10/2009">Commentario</history>
	internal class Due_ValidatorsDelegatesProvider
	{
		/// <summary>
		/// getDelegates returns the delegates for all types of controls.
		/// </summary>
		/// <returns>The delegates indexed by validator type</returns>
		internal Due_ValidatorsDelegates GetDelegates()
		{
			Due_ValidatorsDelegates resultDictionary = new Due_ValidatorsDelegates();
			resultDictionary.Add(typeof(RequiredFieldValidator).AssemblyQualifiedName, new Due_DynamicControlBuilderUtils.AddValidatorDelegate(AddRequiredFieldValidator));
			resultDictionary.Add(typeof(RangeValidator).AssemblyQualifiedName, new Due_DynamicControlBuilderUtils.AddValidatorDelegate(AddRangeValidator));
			resultDictionary.Add(typeof(RegularExpressionValidator).AssemblyQualifiedName, new Due_DynamicControlBuilderUtils.AddValidatorDelegate(AddRegularExpressionValidator));

			return resultDictionary;
		}

		#region Introduced Code

		// Provides the delegates for each controls

		#region RangeValidator

		/// <summary>
		/// Adds a RangeValidator to the specified control.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="validatorItemEl">The el.</param>
		/// <param name="groupId">The group id.</param>
		/// <param name="ctrlToValidate">The CTRL to validate.</param>
		/// <returns>The created validator</returns>
		/// <history revision="03/10/2009">Pubblicazione</history>
        private BaseValidator AddRangeValidator(Control ownerControl, XmlElement validatorItemEl, string groupId, WebControl ctrlToValidate)
        {
            // Get the id of the validator
            string validatorId = GetValidatorId(groupId, Due_DynamicControlBuilderUtils.GetId(validatorItemEl));

            // Create the new range validator
            RangeValidator newValidator = new RangeValidator();
            newValidator.ID = validatorId;
            Due_DynamicControlBuilderUtils.SetLayout(newValidator, validatorItemEl);
            newValidator.ControlToValidate = ctrlToValidate.ID;
            newValidator.ErrorMessage = GetValidatorErrorMessage(validatorItemEl);
            XmlElement rangeValidatorParameters = validatorItemEl["validatorParameters"];
            newValidator.ToolTip = Due_DynamicControlBuilderUtils.GetParameterValueById(rangeValidatorParameters, "ToolTip");
            newValidator.MinimumValue = Due_DynamicControlBuilderUtils.GetParameterValueById(rangeValidatorParameters, "MinimumValue");
            newValidator.MaximumValue = Due_DynamicControlBuilderUtils.GetParameterValueById(rangeValidatorParameters, "MaximumValue");
            // 'Convert' the string value into an integer and in turn 'to' to ValidationDataType
            newValidator.Type = (ValidationDataType)int.Parse(Due_DynamicControlBuilderUtils.GetParameterValueById(rangeValidatorParameters, "Type"));
            newValidator.EnableViewState = false;

            // Add the validator
            ownerControl.Controls.Add(newValidator);

            return newValidator;
        }
		#endregion

		#region RequiredFieldValidator

		/// <summary>
		/// Aggiunge un campo obbligatorio a un controllo mediante un validatore
		/// </summary>
		/// <param name="ownerControl">Il controllo di riferimento cui aggiungere il validatore RequiredFieldValidator</param>
		/// <param name="validatorItemEl">Il nodo VALIDATORS per il quale aggiungere un validatore</param>
		/// <param name="groupId">L'identificatore del gruppo</param>
		/// <param name="ctrlToValidate">Il controllo sul quale aggiungere il validatore</param>
		/// <returns>La classe validatore</returns>
		/// <history revision="30/09/2009">Baseline</history>
		/// <history revision="03/10/2009">Uso del metodo base</history>
        private BaseValidator AddRequiredFieldValidator(Control ownerControl, XmlElement validatorItemEl, string groupId, WebControl ctrlToValidate)
        {
            // Get the id of the validator
            string validatorId = GetValidatorId(groupId, Due_DynamicControlBuilderUtils.GetId(validatorItemEl));

            // Create the new required field validator
            RequiredFieldValidator newValidator = new RequiredFieldValidator();
            newValidator.ID = validatorId;
            Due_DynamicControlBuilderUtils.SetLayout(newValidator, validatorItemEl);
            newValidator.ControlToValidate = ctrlToValidate.ID;
            newValidator.ErrorMessage = GetValidatorErrorMessage(validatorItemEl);
            XmlElement requiredFieldValidatorParameters = validatorItemEl["validatorParameters"];
            newValidator.ToolTip = Due_DynamicControlBuilderUtils.GetParameterValueById(requiredFieldValidatorParameters, "ToolTip");
            newValidator.EnableViewState = false;

            // Add the validator
            ownerControl.Controls.Add(newValidator);

            return newValidator;
        }
		#endregion

		#region RegularExpressionValidator

		/// <summary>
		/// Creates a RegularExpressionValidator to be added to the specified control.
		/// </summary>
		/// <param name="ownerControl">The owner control.</param>
		/// <param name="validatorItemEl">The el.</param>
		/// <param name="groupId">The group id.</param>
		/// <param name="ctrlToValidate">The CTRL to validate.</param>
		/// <returns>The created validator</returns>
		/// <history revision="02/10/2009 04:00">Pubblicazione</history>
		/// <history revision="03/10/2009">Uso del metodo base</history>
        private BaseValidator AddRegularExpressionValidator(Control ownerControl, XmlElement validatorItemEl, string groupId, WebControl ctrlToValidate)
        {
            // Get the id of the validator
            string validatorId = GetValidatorId(groupId, Due_DynamicControlBuilderUtils.GetId(validatorItemEl));

            // Create the new regular expression validator
            RegularExpressionValidator newValidator = new RegularExpressionValidator();
            newValidator.ID = validatorId;
            Due_DynamicControlBuilderUtils.SetLayout(newValidator, validatorItemEl);
            newValidator.ControlToValidate = ctrlToValidate.ID;
            newValidator.ErrorMessage = GetValidatorErrorMessage(validatorItemEl);
            XmlElement regularExpressionValidatorParameters = validatorItemEl["validatorParameters"];
            newValidator.ToolTip = Due_DynamicControlBuilderUtils.GetParameterValueById(regularExpressionValidatorParameters, "ToolTip");
            newValidator.ValidationExpression = Due_DynamicControlBuilderUtils.GetParameterValueById(regularExpressionValidatorParameters, "ValidationExpression");
            newValidator.EnableViewState = false;

            // Add the validator
            ownerControl.Controls.Add(newValidator);

            return newValidator;
        }
		#endregion

		#endregion

		/// <summary>
		/// Gets the validator id.
		/// </summary>
		/// <param name="groupId">The group id.</param>
		/// <param name="controlId">The control id.</param>
		/// <returns>The validator id</returns>
		private static string GetValidatorId(string groupId, string controlId)
		{
			return "Group_" + groupId + "_Validator_" + controlId;
		}

		/// <summary>
		/// Gets the validator error message.
		/// </summary>
		/// <param name="validatorItemEl">The validator item element.</param>
		/// <returns>The validator error message</returns>
		/// <history revision="08/10/2009">Extracted from derived functions</history>
		private static string GetValidatorErrorMessage(XmlElement validatorItemEl)
		{
			return Due_XmlUtils.GetChildText(validatorItemEl, "validatorErrorMessage", "");
		}
	}
}
