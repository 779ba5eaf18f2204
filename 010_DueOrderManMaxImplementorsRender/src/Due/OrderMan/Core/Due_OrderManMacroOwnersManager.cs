/*
 * Declares an empty manager type deriving from Due_BaseManager.
 */
using Due.Data;
using Due.Security;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Core
{
	public sealed class Due_OrderManMacroOwnersManager : Due_BaseManager
	{

	} // EOF
} // EON
