/*
 * Supplies a data source parameter whose value is read by reflection from a public property of the
 * parent of the control the parameter is evaluated against. PropertyName names the property and is
 * kept in the parameter's ViewState. Evaluate returns null when there is no control, and throws
 * when the name has no readable content or the parent's runtime type has no such property. Clone
 * builds the new instance through the copy constructor.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{

    /// <summary>
    /// Controls class property parameter. It is used when reading the value of a property inside another web control instance.
    /// </summary>
    [ToolboxData("<{0}:MITEBEX_ControlClassPropertyParameter runat=server></{0}:MITEBEX_ControlClassPropertyParameter>")]
    [Serializable]
    public sealed class MITEBEX_ControlClassPropertyParameter : Parameter
    {

        #region Constructors

        public MITEBEX_ControlClassPropertyParameter()
            : base()
        {
        }

        /// <summary>
        /// Copy constructor used by Clone; which values get copied is decided by the base Parameter
        /// copy constructor.
        /// </summary>
        public MITEBEX_ControlClassPropertyParameter(MITEBEX_ControlClassPropertyParameter original)
            : base(original)
        {
        }

        public MITEBEX_ControlClassPropertyParameter(string name)
            : base(name)
        {
        }

        public MITEBEX_ControlClassPropertyParameter(string name, TypeCode type)
            : base(name, type)
        {
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets and sets the name of the property to be read from the value expression control.
        /// </summary>
        [DefaultValue("")]
        [Category("Misc")]
        [Localizable(false)]
        [Bindable(true)]
        [Browsable(true)]
        public string PropertyName
        {
            get
            {
                // Returns null rather than an empty string until the setter has run, because
                // nothing is stored under this key before that.
                return (string)ViewState["PropertyName"];
            }
            set
            {
                ViewState["PropertyName"] = value;
            }
        }

        #endregion

        protected override Parameter Clone()
        {
            return new MITEBEX_ControlClassPropertyParameter(this);
        }

        protected override object Evaluate(HttpContext context, Control control)
        {
            if (control == null)
            {
                return null;
            }
            
            if (!MITEBEX_Utils.HasReadableContent(PropertyName))
            {
                throw new MITEBEX_InvalidOperationException(1319, "You must specify a valid property name");
            }

            // The property is looked up on the control's Parent, not on the control itself;
            // Type.GetProperty matches public properties by exact, case-sensitive name.
            var containerControl = control.Parent;
            var type = containerControl.GetType();
            
            var prop = type.GetProperty(PropertyName);
            if (prop == null)
            {
                throw new MITEBEX_InvalidOperationException(1320, "Unable to find the property '" + PropertyName + "' inside '" + containerControl + "'");
            }

            // The value is returned as an untyped object, exactly as the getter produced it.
            var propertyValue = prop.GetValue(containerControl,
                                              System.Reflection.BindingFlags.GetProperty, null, null, null);

            return propertyValue;
        }
    }

}
