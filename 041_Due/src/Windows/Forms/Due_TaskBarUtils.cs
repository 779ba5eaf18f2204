/*
 * Shows or hides the Windows CE task bar by finding its window by class name through coredll.dll,
 * then calling ShowWindow and EnableWindow. Show and Hide log their progress and return false only
 * when an exception is raised. If no window of that class exists they do nothing and still return
 * true.
 */
using System;
using System.Runtime.InteropServices;
using log4net;


namespace Due.Windows.Forms
{
    public static class Due_TaskBarUtils
    {
        static ILog _log = LogManager.GetLogger(typeof(Due_TaskBarUtils));

        /// <summary>
        /// ShowWindow command values: 0 hides the window, 1 shows it normally.
        /// </summary>
        const int SW_HIDE = 0;
        const int SW_SHOW = 1;

        const string cTaskBarClassName = @"HHTaskBar";

        [DllImport(@"coredll.dll")]
        extern static IntPtr FindWindow(string lpClassName, string lpWindowName);

        [DllImport(@"coredll.dll")]
        extern static bool ShowWindow(IntPtr hWnd, int nCmdShow);

        [DllImport(@"coredll.dll")]
        extern static bool EnableWindow(IntPtr hWnd, bool bEnable);


        /// <summary>
        /// Visibility and input move together: hiding also disables the window, and showing
        /// re-enables it.
        /// </summary>
        static void Enable(bool bEnable)
        {
            IntPtr hwnd = FindWindow(cTaskBarClassName, null);

            // Without a task bar window the call silently does nothing.
            if (hwnd == IntPtr.Zero)
            {
                return;
            }

            ShowWindow(hwnd, bEnable ? SW_SHOW : SW_HIDE);
            EnableWindow(hwnd, bEnable);
        }

        public static bool Show()
        {
            try
            {
                _log.Info("Try showing taskbar...");
                
                Enable(true);
                
                _log.Info("Taskbar is now visible");
                return true;
            }
            catch (Exception ex)
            {
                _log.Error("Cannot show the taskbar", ex);
                return false;
            }
        }

        public static bool Hide()
        {
            try
            {
                _log.Info("Try hiding taskbar...");

                Enable(false);

                _log.Info("Taskbar hidden");
                return true;
            }
            catch (Exception ex)
            {
                _log.Error("Cannot hide the taskbar", ex);
                return false;
            }
        }
    }
}
