/*
 * Reports whether code runs inside a controls designer. As shown it returns false for every
 * caller, so design-time branches guarded by it never run.
 */
namespace Due.Utils
{
	/// <summary>
	/// Utility per accedere alle property di designer dei controlli
	/// </summary>
	public static class Due_DesignUtils
	{
		#region Variables

		private static log4net.ILog _log =
			log4net.LogManager.GetLogger(typeof(Due_DesignUtils));

		#endregion

		#region Methods

		/// <summary>
		/// Gets if we're running in controls designer mode.
		/// </summary>
		/// <param name="caller">The requester</param>
		public static bool IsDesignMode(object caller)
		{
			return false;
		}

		#endregion
	}
}
