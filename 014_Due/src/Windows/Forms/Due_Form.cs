using System.Windows.Forms;

namespace Due.Windows.Forms
{
	using log4net;

	public class Due_Form : Form
	{
		///<summary>
		///Returns the configuration settings as a NameValueCollection
		///</summary>
		///<exception cref="ConfigurationErrorsException"></exception>
		protected System.Collections.Specialized.NameValueCollection CurrentSettingsForManagers
		{
			get
			{
				return Due_SettingsHandler.CurrentSettingsForManagers;
			}
		}


		#region Fields

		private static readonly ILog _log = LogManager.GetLogger(typeof(Due_Form));

		#endregion
	}
}
