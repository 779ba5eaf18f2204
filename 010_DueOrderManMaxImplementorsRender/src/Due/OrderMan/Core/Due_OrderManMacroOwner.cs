using Due.Data;
using Due.Security;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Manage Macros executions on devices.
	/// </summary>
	public sealed class Due_OrderManMacroOwner : Max.Implementors.RalvaRioCommandBase
	{

	} // EOF
} // EON
