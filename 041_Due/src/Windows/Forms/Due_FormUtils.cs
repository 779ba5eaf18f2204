/*
 * Windows Forms helpers: an error message box that also logs, a button factory, and maximizing a
 * form with the option of hiding the device task bar. Failures while maximizing or hiding the task
 * bar are logged, not thrown.
 */
using System;

using System.Windows.Forms;
using Due.Utils;
using log4net;
using OpenNETCF.WindowsCE;

namespace Due.Windows.Forms
{
    public static class Due_FormUtils
    {
        static ILog _log = LogManager.GetLogger(typeof(Due_FormUtils));
        
        /// <summary>
        /// Logs to the caller's logger when it has error logging enabled, otherwise to this class's
        /// logger. The raw msg is logged, while the box shows msg plus ":", a newline and the
        /// exception's Message. The caption falls back to "Error".
        /// </summary>
        public static void GuiErrorMessageBox(ILog log, string caption, string msg, Exception exc)
        {
            string captionToShow = Due_StringUtils.ToString(caption, "Error");
            string messageToShow = Due_StringUtils.ToString(msg, string.Empty);

            if ((log != null) && log.IsErrorEnabled)
                log.Error(msg, exc);
            else
                _log.Error(msg, exc);

            if (exc != null)
                messageToShow += ":" + Due_StringUtils.ReturnNewLine + exc.Message;

            MessageBox.Show(messageToShow, captionToShow);
        }

        public static Button GetNewButton(string text,
                                            object value,
                                            string name,
                                            Button btn,
                                            EventHandler clickHandler)
        {
            // The btn argument is replaced by a new Button and is not a ref parameter, so the
            // caller's variable is unchanged; only the return value holds the new button.
            btn = new Button();
            btn.Name = name;
            btn.Text = text;
            btn.Tag = value;
            btn.Click += clickHandler;
            return btn;
        }


        /// <summary>
        /// A null form is ignored, and an exception while maximizing is logged rather than
        /// rethrown.
        /// </summary>
        public static void MakeWindowFullScreen(Form f)
        {
            if (f == null)
                return;

            try
            {
                f.WindowState = FormWindowState.Maximized;
            }
            catch (Exception ex)
            {
                _log.Error("MakeWindowFullScreen", ex);
            }
        }

        public static void MakeWindowFullScreen(Form f, bool hideTaskBar)
        {
            if (f == null) return;
            // Maximizes through the first overload, which handles its own errors, then hides the
            // task bar only when hideTaskBar is true.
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
    }
}
