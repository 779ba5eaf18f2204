/*
 * Static WinForms helpers: an error dialog that first logs the failure, a factory for buttons
 * wired to a click handler, and form maximizing with optional taskbar hiding. Any failure while
 * maximizing or hiding is logged and swallowed rather than rethrown.
 */
using System;
using System.Windows.Forms;

namespace Due.Windows.Forms
{
	using Utils;
	using log4net;

	public static class Due_FormUtils
	{		
		#region Fields

		private static ILog _log = LogManager.GetLogger(typeof(Due_FormUtils));

		#endregion

		#region Methods

		/// <summary>
		/// Logs to the caller's logger only when it is non-null and has error logging enabled;
		/// otherwise the class logger is used. When there is an exception, its message follows a
		/// colon and a newline in the dialog.
		/// </summary>
		public static void GuiErrorMessageBox(ILog log, string caption, string msg, Exception exc)
		{
			string c = caption.ToString("Error");
			string m = msg.ToString(string.Empty);

			if (log != null && log.IsErrorEnabled)
			{
				log.Error(msg, exc);
			}
			else
			{
				_log.Error(msg, exc);
			}

			if (exc != null)
			{
				m += ":" + Due_StringUtils.ReturnNewLine + exc.Message;
			}
			MessageBox.Show(m, c);
		}

		/// <summary>
		/// The returned button carries value in Tag and has clickHandler attached.
		/// </summary>
		public static Button GetNewButton(string text, object value, string name, Button btn, EventHandler clickHandler)
		{
			btn = new Button();
			btn.Name = name;
			btn.Text = text;
			btn.Tag = value;
			btn.Click += clickHandler;
			return btn;
		}

		public static void MakeWindowFullScreen(Form f)
		{
			if (f == null) return;

			try
			{
				f.WindowState = FormWindowState.Maximized;
			}
			catch (Exception e)
			{
				_log.Error("MakeWindowFullScreen", e);
			}
		}

		/// <summary>
		/// Maximizes first; if hiding the taskbar then fails, the form stays maximized.
		/// </summary>
		public static void MakeWindowFullScreen(Form f, bool hideTaskBar)
		{
			if (f == null) return;
			MakeWindowFullScreen(f);

			try
			{
				if (hideTaskBar)
					Due_TaskBarUtils.Hide();
			}
			catch (Exception ex)
			{
				_log.Error("MakeWindowFullScreen", ex);
			}
		}


		#endregion
	}
}
