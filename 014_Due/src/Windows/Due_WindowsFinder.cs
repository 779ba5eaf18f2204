#region Using Directives

using System.Runtime.InteropServices;
using Due.Sys;
using log4net;

#endregion

namespace Due.Windows
{
	/// <summary>
	/// Contains a set of function and API calls to help manage windows applications 
	/// (like Win32 and WinForms) and find processes or applications.
	/// </summary>
	/// <history revision="08/11/2010">Corretta unione dei log</history>
	public class Due_WindowsFinder : Due_BaseManager
	{
		//Set a managed default log object for this class
		private static ILog _log = LogManager.GetLogger(typeof(Due_WindowsFinder));

		/// <summary>
		/// Finds a process window whose parameters are passed. Useful for bring a window on top
		/// </summary>
		/// <param name="lpClassName">Name of application's class where window belongs</param>
		/// <param name="lpWindowName">Name of application's window to find</param>
		/// <returns>Handle (integer) containing the identifier of desired window</returns>
		[DllImport("User32.dll", EntryPoint = "FindWindow")]
		public static extern int FindWindow(string lpClassName, string lpWindowName);

		[DllImport("User32.dll", EntryPoint = "SetForegroundWindow")]
		public static extern bool SetForegroundWindow(int hWnd);

		/// <summary>
		/// Brings a top-level window (application) on top of another, by specifying its unique identified
		/// (handle)
		/// </summary>
		/// <param name="hWnd">Window handle as returned by FindWindow function call</param>
		/// <history revision="08/11/2010">Creata sottofunzione</history>
		public bool BringAppToFront(int hWnd)
		{
			// Debug log call
			if (_log.IsDebugEnabled) _log.DebugFormat("BringAppToFront: hWnd={0}", hWnd);
			return SetForegroundWindow(hWnd);
		}

		/// <summary>
		/// Finds a top-level window class name providing its class name and window (application) name
		/// The resulted value may then be passed to BringAppToFront for doing something with it
		/// </summary>
		/// <param name="lpClassName">Name of application's class where window belongs</param>
		/// <param name="lpWindowName">Name of application's window to find</param>
		/// <returns>Handle (integer) containing the identifier of desired window</returns>
		/// <history revision="29/08/2009">Produzione</history>
		/// <history revision="14/05/2009">Aggiunti log</history>
		/// <history revision="08/11/2010">Rimossa dipendenza da TraceUtils</history>
		public int FindWindowHandleByNames(string lpClassName, string lpWindowName)
		{
			// Debug log call
			if (_log.IsDebugEnabled) _log.DebugFormat("FindWindowByNames: Searching window by names -> lpClassName='{0}'; lpWindowName='{1}';", lpClassName, lpWindowName);

			// Ask to find window by name
			int hWnd = FindWindow(lpClassName, lpWindowName);

			// Debug log call
			if (hWnd > 0)
			{
				if (_log.IsDebugEnabled) _log.DebugFormat("FindWindowByNames: Found window by names -> lpClassName='{0}'; lpWindowName='{1}'; hwnd={2}", lpClassName, lpWindowName, hWnd);
			}
			else
			{
				if (_log.IsWarnEnabled) _log.WarnFormat("FindWindowByNames: Cannot find window by names -> lpClassName='{0}'; lpWindowName='{1}'; hwnd={2}", lpClassName, lpWindowName, hWnd);
			} // else

			return hWnd;
		}
	}
}
