/*
 * Finds a target window and sends it either a string inside a WM_COPYDATA message or a plain
 * integer message through User32 SendMessage. GetWindowHandle supplies the handle that the
 * name-based SendWindowsStringMessage overload passes on to the handle overload. Both send methods
 * treat a handle of 0 or less as invalid: they log a warning and return 0 without calling Windows.
 * The window finder comes from the shared managers pool and is created and registered there the
 * first time it is needed.
 */
using System;
using System.Linq;
using System.Runtime.InteropServices;
using Due.Utils;

namespace Due.Windows
{
	using Sys;
	using log4net;

	/// <summary>
	/// Manages a collection of windows on screen. Can select an 
	/// existing window given its window name and send custom messages to it
	/// </summary>
	public sealed class Due_WindowsMessagesSender : Due_BaseManager
	{
		/// <summary>
		/// Mirrors the Win32 structure that WM_COPYDATA carries in lParam; lpData is marshaled as a
		/// null-terminated ANSI string, so cbData has to count its bytes plus the terminator.
		/// </summary>
		public struct COPYDATASTRUCT
		{
			public IntPtr dwData;
			public int cbData;
			[MarshalAs(UnmanagedType.LPStr)]
			public string lpData;
		}

		private static ILog _log = LogManager.GetLogger(typeof(Due_WindowsMessagesSender));

		public const int WM_USER = 0x400; // 1024
		public const int WM_COPYDATA = 0x4A; // 74

		#region DllImports

		[DllImport("User32.dll")]
		private static extern int RegisterWindowMessage(string lpString);

		[DllImport("User32.dll")]
		public static extern int SendMessage(int hWnd, int Msg, int wParam, ref COPYDATASTRUCT lParam);

		[DllImport("User32.dll")]
		public static extern int PostMessage(int hWnd, int Msg, int wParam, ref COPYDATASTRUCT lParam);

		[DllImport("User32.dll")]
		public static extern int SendMessage(int hWnd, int Msg, int wParam, int lParam);

		[DllImport("User32.dll")]
		public static extern int PostMessage(int hWnd, int Msg, int wParam, int lParam);

		#endregion

		/// <summary>
		/// Adds a finder to the pool only when none is registered, so every call returns the pool's
		/// single shared instance.
		/// </summary>
		public Due_WindowsFinder WindowsFinder
		{
			get
			{
				if (!Due_ManagersPool.ContainsManager<Due_WindowsFinder>())
				{
					Due_ManagersPool.AddManager<Due_WindowsFinder>(new Due_WindowsFinder());
				}
				return Due_ManagersPool.GetManager<Due_WindowsFinder>();
			}
		}

		/// <summary>
		/// Always sends with wParam 0; a lookup that finds nothing yields handle 0, so the call
		/// only logs a warning and returns 0.
		/// </summary>
		public int SendWindowsStringMessage(string className, string windowName, string processName, string msg)
		{
			int handle = GetWindowHandle(className, windowName, processName);
			int result = SendWindowsStringMessage(handle, 0, msg);
			return result;
		}

		public int SendWindowsStringMessage(int hWnd, int wParam, string msg)
		{
			int result = 0;

			if (hWnd > 0)
			{
				if (_log.IsDebugEnabled) 
					_log.DebugFormat("SendWindowsStringMessage: Sending message -> hWnd={0}; wParam={1}; msg='{2}'", hWnd, wParam, msg);

				//lenght in bytes
				Byte[] baData = System.Text.Encoding.Default.GetBytes(msg);

				// Byte count under the system default ANSI code page, matching how lpData is
				// marshaled; for "abc" this gives 3, so cbData becomes 4.
				int i = baData.Length;

				COPYDATASTRUCT cds;
				// Every string message carries 100 in dwData.
				cds.dwData = (IntPtr)100;
				cds.lpData = msg;

				//mind that there IS a trailing zero at the end of the C-strings!
				cds.cbData = i + 1;
				// SendMessage blocks until the receiving window has handled the message, so the
				// marshaled string stays valid for the whole call; the result is the receiver's
				// return value.
				result = SendMessage(hWnd, WM_COPYDATA, wParam, ref cds);
			}
			else
			{
				if (_log.IsWarnEnabled)
					_log.WarnFormat("SendWindowsStringMessage: Cannot send message, window handle is not valid: hWnd={0}; wParam={1}; msg='{2}'", hWnd, wParam, msg);
			}
			return result;
		}


		/// <summary>
		/// Uses the same handle guard as the string overload, but passes Msg, wParam and lParam
		/// through unchanged.
		/// </summary>
		public int SendWindowsMessage(int hWnd, int Msg, int wParam, int lParam)
		{
			int result = 0;
			if (hWnd > 0)
			{
				if (_log.IsDebugEnabled)
					_log.DebugFormat("SendWindowsStringMessage: Sending message: hWnd={0}; wParam={1}; lParam={2}; msg='{3}'", hWnd, wParam, lParam, Msg);

				result = SendMessage(hWnd, Msg, wParam, lParam);
			}
			else
			{
				if (_log.IsWarnEnabled)
					_log.WarnFormat("SendWindowsStringMessage: Cannot send message, window handle is not valid: hWnd={0}; wParam={1}; lParam={2}; msg='{3}'", hWnd, wParam, lParam, Msg);
			}
			return result;
		}


		/// <summary>
		/// Class or window name takes precedence: if either has content, only the finder's result
		/// is returned, and the process name is ignored even when that lookup fails. Returns 0 when
		/// no criterion is given.
		/// </summary>
		public int GetWindowHandle(string className, string windowName, string processName)
		{
			if (_log.IsDebugEnabled)
				_log.DebugFormat("GetWindowId: className='{0}'; windowName='{1}'; processName='{2}';", className, windowName, processName);

			//Cerco la finestra tramite attributi
			if (className.HasContent() || windowName.HasContent())
			{
				return WindowsFinder.FindWindowHandleByNames(className, windowName);
			}

			//Cerco la finestra tramite nome del processo
			if (processName.HasContent())
			{
				var prcs = System.Diagnostics.Process.GetProcesses();
				// The name match is case-insensitive; if several processes share the name, the
				// first one enumerated wins.
				var prc = prcs.Where(p => string.Equals(p.ProcessName, processName, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault();

				if (prc == null)
				{
					if (_log.IsWarnEnabled)
						_log.WarnFormat("GetWindowId: Cannot find process by name -> className='{0}'; windowName='{1}'; processName='{2}';", className, windowName, processName);
					return 0;
				}

				// MainWindowHandle is zero for a process without a main window, so the result is 0
				// in that case too.
				return prc.MainWindowHandle.ToInt32();
			}

			//Non è stato trovato nessun parametro per cercare la finestra
			return 0;
		}
	}
}
