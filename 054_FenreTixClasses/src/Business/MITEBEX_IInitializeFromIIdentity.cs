/*
 * Lets a resettable object set up its state from a System.Security.Principal.IIdentity.
 */
using System.Security.Principal;

using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Business {    
	public interface MITEBEX_IInitializeFromIIdentity : MITEBEX_IResettable    
	{
		void Initialize(IIdentity i);
    }
}
