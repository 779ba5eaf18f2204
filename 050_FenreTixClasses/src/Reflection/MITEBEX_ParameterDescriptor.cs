/*
 * Wraps a reflected ParameterInfo and exposes its name, type name and description as browsable
 * properties, while the ParameterInfo itself is marked as not browsable.
 */
using System.ComponentModel;
using System.Reflection;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Reflection
{
    public class MITEBEX_ParameterDescriptor : MITEBEX_IHasName_Get, MITEBEX_IHasDescription_Get<string>
    {
        [Browsable(false)]
        public ParameterInfo PI { get; private set; }

        [Description("The name of the parameter")]
        [Browsable(true)]
        public string Name
        {
            get
            {
                return PI.Name;
            }
        }

        [Description("The type of the parameter")]
        [Browsable(true)]
        public string TypeShortName
        {
            get
            {
                // Type.Name leaves out the namespace, so this shows Int32 rather than
                // System.Int32, and List`1 for a generic list.
                return PI.ParameterType.Name;
            }
        }

        [Description("The description of the parameter")]
        [Browsable(true)]
        public string Description
        {
            get
            {
                return MITEBEX_UtilsReflection.GetDescription(PI);
            }
        }

        public MITEBEX_ParameterDescriptor(ParameterInfo pi)
        {
            // A null parameter info is rejected here with code 3041, so the properties above can
            // use PI without checking it.
            if (pi == null)
                throw new MITEBEX_ArgumentNullException(3041, "pi", "Cannot use a null parameter info");

            PI = pi;
        }
    }
}
