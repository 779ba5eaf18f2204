/*
 * Finds local processes by name to check whether they run or to kill them, and reports the current
 * process's maximum working set in bytes or megabytes. Killing self goes through the same by-name
 * path, so all processes sharing its name are targeted.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Diagnostics;
using log4net;

namespace Due.Utils
{
    public static class Due_ProcessUtils
	{
		private static ILog _log = LogManager.GetLogger(typeof(Due_ProcessUtils));

		/// <summary>
		/// Kills the running process
		/// </summary>
		/// <param name="throwOnError"></param>
		/// <returns>the [array of] killed PID</returns>
		public static int[] KillSelfByName(bool throwOnError)
		{
			_log.Info("Killing self process...");

			Process thisProcess = Process.GetCurrentProcess();
			if (thisProcess == null)
				return null;
			return KillProcessesByName(throwOnError, thisProcess.ProcessName);
		}

		/// <summary>
		/// Kills the running process
		/// </summary>
		/// <param name="throwOnError"></param>
		/// <param name="processName"></param>
		/// <returns>the [array of] killed PID</returns>
		public static int[] KillProcessesByName(bool throwOnError, string processName)
		{
			_log.Info("Killing process " + processName);

			List<int> killedIds = new List<int>();

			Process[] processes = Process.GetProcessesByName(processName);

			foreach (Process proc in processes)
			{
				// The id is read before Kill so it is still available for the warning when Kill
				// throws.
				int killedId = proc.Id;
				try
				{
					proc.Kill();
				}
				catch (Exception exc)
				{
					// With throwOnError false, a failed kill is logged and skipped, so the
					// returned array holds only ids whose Kill call returned. With it true, the
					// first failure ends the loop and earlier kills go unreported.
					if (throwOnError)
						throw exc;
					_log.Warn("Unable to kill process " + killedId, exc);
					continue;
				}
				killedIds.Add(killedId);
			}

			return killedIds.ToArray();
		}

		/// <summary>
		/// Tells if process is running.
		/// </summary>
		/// <param name="processName"></param>
		/// <returns></returns>
		public static bool IsRunning(string processName)
		{
			if (processName == null)
				throw new ArgumentNullException("processName");
			if (!Due_StringUtils.HasContent(processName))
				throw new System.ArgumentException("processName can not be empty string.");

			Process[] processes = Process.GetProcessesByName(processName);

			return processes.Length > 0;
		}

		/// <summary>
		/// Tells if process is running.
		/// </summary>
		/// <param name="processName"></param>
		/// <param name="excludePid">il pid del processo da ignorare</param>
		/// <returns></returns>
		public static bool IsRunning(string processName, int excludePid)
		{
			if (processName == null)
				throw new ArgumentNullException("processName");
			if (!Due_StringUtils.HasContent(processName))
				throw new System.ArgumentException("processName can not be empty string.");

			Process[] processes = Process.GetProcessesByName(processName);

			bool found = false;

			// Stops at the first process whose id differs from excludePid. For example, ids 40 and
			// 52 with excludePid 40 give false, then true, so the method returns true, while a
			// sole process 40 returns false.
			for (int i = 0; i < processes.Length && !found; i++)
			{
				found = processes[i].Id != excludePid;
			}

			return found;
		}

		public static long GetMaxWorkingSet()
		{
			Process thisProcess = Process.GetCurrentProcess();
			return thisProcess.MaxWorkingSet.ToInt64();
		}


		public static long GetMaxWorkingSetMB()
		{
			// Integer division truncates: a MaxWorkingSet of 1,468,006 bytes (about 1.4 MB) gives
			// 1.
			return Due_MathUtils.FromBytesToMegaBytesLong(GetMaxWorkingSet());
		}

		public static string GetMaxWorkingSetMBStr()
		{
			return Due_MathUtils.FromBytesToMegaBytesStr(GetMaxWorkingSet());
		}

		
	}
}
