#region Using Directives
using System;
using System.Collections.Generic;
using System.Web.UI.WebControls;
using Due.Utils;
#endregion

namespace Due.Web.DCB
{
	/// <summary>
	/// Provides the list of validator delegates, indexed by validator type
	/// </summary>
	/// <history revision="08/10/2009">Commentario</history>
	internal class Due_ValidatorsDelegates : SortedList<string, Due_DynamicControlBuilderUtils.AddValidatorDelegate>
	{
		/// <summary>
		/// Gets the validator delegate which is able to generate the specified type of validator, by accessing the specified delegate list
		/// </summary>
		/// <value>The validator delegate with the specified key.</value>
		/// <history revision="08/10/2009">Commentario</history>
		public new Due_DynamicControlBuilderUtils.AddValidatorDelegate this[Type t]
		{
			get
			{
				if (t == null) throw new ArgumentNullException("Can't use a null type reference to index a list of type " + this.GetType().AssemblyQualifiedName);
				return base[t.AssemblyQualifiedName];
			}
		}
	}
}
