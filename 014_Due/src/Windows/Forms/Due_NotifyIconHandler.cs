using System;
using System.Drawing;
using System.Windows;
using System.Windows.Threading;
using System.Windows.Forms;

namespace Due.Windows.Forms
{
	using Sys;
	using Utils;

	/// <summary>
	/// This class allows the programmer to create notify icons on a specific icon and display a balloon to the user
	/// </summary>
	public class Due_NotifyIconHandler : Due_BaseManager
	{
		#region Fields

		private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(Due_NotifyIconHandler));

		private System.Windows.Window _window = null;
		private NotifyIcon _notifyIcon = null;
		private WindowState m_storedWindowState = WindowState.Normal;

		#endregion

		#region Ctors
		
		/// <summary>
		/// The constructor for the NotifyIconWrapper class
		/// </summary>
		/// <param name="dispatcher">The dispatcher, used for checking whether the thread that accesses the wrapper is the UI thread</param>
		public Due_NotifyIconHandler(string applicationName, Dispatcher dispatcher, bool exclusiveMode)
		{
			this.ApplicationName = applicationName;

			if (dispatcher == null)
			{
				throw new ArgumentNullException("dispatcher", "Cannot use a null dispatcher");
			}
			this.Dispatcher = dispatcher;

			this.ExclusiveMode = exclusiveMode;
		}


		public Due_NotifyIconHandler(string applicationName, Dispatcher dispatcher)
			: this(applicationName, dispatcher, true)
		{
			
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the Dispatcher
		/// </summary>
		public Dispatcher Dispatcher { get; private set; }

		public string ApplicationName { get; private set; }

		public bool ExclusiveMode { get; private set; }

		#endregion

		#region Methods

		/// <summary>
		/// Attaches a UI-element to a instance of the NotifyIconWrapper, and sets the icon of the taskbar balloon
		/// <param name="w">The target of the Notifyicon</param>
		/// <param name="msg">The message that should be displayed as first</param>
		/// </summary>
		public void Attach(Window w, Icon icon, string msg)
		{
			if (w == null)
			{
				throw new ArgumentNullException("w", "Cannot attach to a null window");
			}

			this._notifyIcon = new NotifyIcon();
			if (icon != null)
			{
				this._notifyIcon.Icon = icon;
			}

			this._window = w;
			this._notifyIcon.Click += this.OnClick;
			this._window.StateChanged += this.OnStateChanged;
			this._window.IsVisibleChanged += this.OnIsVisibleChanged;
			this.ShowTrayIcon(true);

			if (!string.IsNullOrEmpty(msg))
			{
				this._notifyIcon.ShowBalloonTip(2000, this._window.Title, msg, ToolTipIcon.Info);
			}
		}


		/// <summary>
		/// Hides and disposes the NotifyIcon instance.
		/// </summary>
		public void Detach()
		{
			if (_notifyIcon == null) return;

			_notifyIcon.Visible = false;
			_notifyIcon.Click -= this.OnClick;
			_notifyIcon.Dispose();
			_notifyIcon = null;

			if (_window != null)
			{
				_window.StateChanged -= this.OnStateChanged;
				_window.IsVisibleChanged -= this.OnIsVisibleChanged;
				_window = null;
			}
		}

		/// <summary>
		/// A method for informing the user about something
		/// </summary>
		/// <param name="timeout">The time, in milliseconds that the balloon is visible to the user</param>
		/// <param name="tipTitle">The title in the balloon</param>
		/// <param name="tipText">The information that the user is about to be informed about</param>
		/// <param name="tipIcon">The icon that is shown next to the title</param>
		public void ShowBalloonTip(int timeout, string tipTitle, string tipText, ToolTipIcon tipIcon)
		{
			if (_notifyIcon == null) return;
			this._notifyIcon.ShowBalloonTip(timeout, tipTitle, tipText, tipIcon);
		}


		public void ShowBalloonTip(Due_NotifyIconHandlerDescriptor descriptor)
		{
			if (descriptor == null) return;
			ShowBalloonTip(descriptor.Timeout, descriptor.Title, descriptor.Text, descriptor.Icon);
		}


		/// <summary>
		/// A handler for mouse clicks on the system tray icon
		/// </summary>
		/// <param name="sender">The notifyicon</param>
		/// <param name="e">The standard eventargs</param>
		private void OnClick(object sender, EventArgs e)
		{
			try
			{
				if (this._window == null) return;

				this._window.Show();

				if (this.ExclusiveMode)
				{
					this._window.WindowState = this.m_storedWindowState;
				}
				else
				{
					this._window.WindowState = WindowState.Maximized;
				}
			}
			catch (Exception ex)
			{
				_log.Error("OnClick", ex);
			}
		}

		/// <summary>
		/// An event handler method that handles the showing and hiding of the system tray icon when the window state is changed
		/// </summary>
		/// <param name="sender">Window</param>
		/// <param name="args">Standard argument</param>
		private void OnStateChanged(object sender, EventArgs args)
		{
			try
			{
				if (this._window == null) return;

				if (this._window.WindowState == WindowState.Minimized)
				{
					if (this.ExclusiveMode)
					{
						this._window.Hide();
					}
					if (_notifyIcon != null)
					{
						string msg = this.ApplicationName.HasContent() ? this.ApplicationName + " minimizzato. " : "Applicazione minimizzata. ";
						if (this.ExclusiveMode)
						{
							msg += "Cliccare questa icona per ripristinare la finestra";
						}
						_notifyIcon.BalloonTipText = msg;
						_notifyIcon.ShowBalloonTip(2000, this._window.Title, msg, ToolTipIcon.Info);
					}
				}
				else
				{
					this.m_storedWindowState = this._window.WindowState;
					this._window.ShowInTaskbar = true;
				}
			}
			catch (Exception e)
			{
				_log.Error("OnStateChanged", e);
			}
		}

		/// <summary>
		/// Checks if the tray icon should show or hide
		/// </summary>
		/// <param name="sender">Window</param>
		/// <param name="args">Standard argument</param>
		private void OnIsVisibleChanged(object sender, DependencyPropertyChangedEventArgs args)
		{
			try
			{
				this.CheckTrayIcon();
			}
			catch (Exception ex)
			{
				_log.Error("OnIsVisibleChanged", ex);
			}
		}

		private void CheckTrayIcon()
		{
			if (_window == null) return;

			if (this.ExclusiveMode)
			{
				//in modalità esclusiva mostra l'icona sulla tray solo se la finestra non è visibile
				this.ShowTrayIcon(!this._window.IsVisible);
			}
			else
			{
				this.ShowTrayIcon(true);
			}
		}

		private void ShowTrayIcon(bool show)
		{
			if (this._notifyIcon != null)
			{
				this._notifyIcon.Visible = show;
			}
		}

		#endregion
	}
}
