using System;
using System.Collections.Generic;

namespace Due.Web.DCB
{
    /// <summary>
    /// The delegates adding each kind of control, by the control type's assembly qualified name
    /// </summary>
    internal class Due_ControlsDelegates : Dictionary<string, Due_DynamicControlBuilderUtils.AddControlDelegate>
    {
        /// <summary>
        /// Gets the delegate adding controls of the given type, or null if there is none
        /// </summary>
        public Due_DynamicControlBuilderUtils.AddControlDelegate this[Type controlType]
        {
            get
            {
                Due_DynamicControlBuilderUtils.AddControlDelegate result;
                TryGetValue(controlType.AssemblyQualifiedName, out result);
                return result;
            }
        }
    }
}
