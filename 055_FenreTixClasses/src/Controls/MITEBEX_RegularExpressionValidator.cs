using System;
using System.ComponentModel;
using System.Security.Permissions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using FenreTix.Classes;
using FenreTix.Classes.Utils;
using System.Text.RegularExpressions;

namespace FenreTix.Classes.Controls
{
    [ToolboxData("<{0}:MITEBEX_RegularExpressionValidator runat=\"server\" " +
    "ErrorMessage=\"RegularExpressionValidator\"></{0}:MITEBEX_RegularExpressionValidator>")]    
    public class MITEBEX_RegularExpressionValidator : BaseValidator
    {
        protected override void OnPreRender(EventArgs e)
        {
            MITEBEX_UtilsWebControlsClientScript.RegisterControlClientScript(this, "FenbeLix.FenreTix.Resources.JS", false);

            base.OnPreRender(e);
        }


        /// <summary>
        /// Adds validator-specific properties to client-side HTML tag.
        /// </summary>
        /// <param name="writer">The HTML writer.</param>
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);

            if (RenderUplevel)
            {
                string controlId = ClientID;

                HtmlTextWriter attributeWriter = writer;
                AddExpandoAttribute(attributeWriter, controlId, "evaluationfunction",
                    "MITEBEX_RegularExpressionValidatorEvaluateIsValid", false);

                AddExpandoAttribute(attributeWriter, controlId, "validationexpression",
                    ValidationExpression);
            }

        }


        protected override bool EvaluateIsValid()
        {
            if (!MITEBEX_Utils.HasReadableContent(ValidationExpression))
            {
                return true;
            }
            string str = GetControlValidationValue(ControlToValidate);
            if ((str == null) || (str.Trim().Length == 0))
            {
                return true;
            }
            try
            {
                Match match = Regex.Match(str, ValidationExpression);
                return (match.Success && (match.Index == 0) && (match.Length == str.Length));
            }
            catch
            {
                return true;
            }
        }

        /// <summary>
        /// Helper method: Adds the expando attribute to the validator's tag.
        /// </summary>
        /// <param name="writer">The HTML writer.</param>
        /// <param name="controlId">The control id.</param>
        /// <param name="attributeName">Name of the attribute.</param>
        /// <param name="attributeValue">The attribute value.</param>
        /// <remarks>
        /// Internal method used primarily to hide the optional HtmlTextWriter parameter
        /// of the same method on Page.ClientScript.
        /// </remarks>
        internal void AddExpandoAttribute(HtmlTextWriter writer, string controlId,
            string attributeName, string attributeValue)
        {
            AddExpandoAttribute(writer, controlId, attributeName, attributeValue, true);
        }

        /// <summary>
        /// Helper method: stores meta-information about the client-side validation call in expando tag.
        /// </summary>
        /// <param name="writer">ClientScript writer.</param>
        /// <param name="controlId">Client-side control ID.</param>
        /// <param name="attributeName">Attribute (expando) name.</param>
        /// <param name="attributeValue">Attribute (expando) value.</param>
        /// <param name="encode">If <c>false</c>, do not encode <paramref name="attributeValue"/> parameter value.</param>
        /// <remarks>
        /// Internal method used primarily to hide the optional HtmlTextWriter parameter
        /// of the same method on Page.ClientScript.
        /// </remarks>
        internal void AddExpandoAttribute(HtmlTextWriter writer, string controlId,
            string attributeName, string attributeValue,
            bool encode)
        {
            AddExpandoAttribute(this.Page, writer, controlId, attributeName, attributeValue, encode);
        }

        internal static void AddExpandoAttribute(Page page, HtmlTextWriter writer, 
            string controlId, string attributeName,
            string attributeValue, bool encode)
        {
            if (writer != null)
            {
                writer.AddAttribute(attributeName, attributeValue, encode);
            }
            else
            {
                page.ClientScript.RegisterExpandoAttribute(controlId,
                    attributeName, attributeValue, encode);
            }
        }


        [DefaultValue("")]
        [Themeable(false)]
        [System.ComponentModel.Editor("System.Web.UI.Design.WebControls.RegexTypeEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", typeof(System.Drawing.Design.UITypeEditor))]
        public string ValidationExpression
        {
            get
            {
                object expression = ViewState["ValidationExpression"];
                if (expression != null)
                {
                    return (string)expression;
                }
                return string.Empty;
            }
            set
            {
                try
                {
                    Regex.IsMatch(string.Empty, value);
                }
                catch (Exception exception)
                {
                    throw new HttpException("Invalid regular expression", exception);
                }
                ViewState["ValidationExpression"] = value;
            }
        }
    }
}
