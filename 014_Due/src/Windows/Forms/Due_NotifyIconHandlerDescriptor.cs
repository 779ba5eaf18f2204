/*
 * Holds the timeout, title, text and icon for one balloon tip, which the notify icon handler's
 * descriptor overload passes on to ShowBalloonTip.
 */
using System.Drawing;
using System.Windows;
using System.Windows.Threading;
using System.Windows.Forms;

namespace Due.Windows.Forms
{
	public class Due_NotifyIconHandlerDescriptor
	{
		#region Properties

		public int Timeout { get; set; }
		public string Title { get; set; }
		public string Text { get; set; }
		public ToolTipIcon Icon { get; set; }

		#endregion
	}
}
