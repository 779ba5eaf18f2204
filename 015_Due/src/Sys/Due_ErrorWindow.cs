/*
 * Modal window that shows an error through a Due_ErrorControl.
 */
using System;
using Due.Utils;
using Due.Windows.Wpf;

namespace Due.Sys
{
    public class Due_ErrorWindow : Due_BaseWindow, Due_IErrorViewer
    {
        private readonly Due_ErrorControl _errorControl = new Due_ErrorControl();

        public Due_ErrorWindow()
        {
            this.Title = "Errore";
            this.Width = 600;
            this.Height = 400;
            this.Content = _errorControl;
        }

        public bool? ShowError(string title, string message, string extendedMessage, Exception exc)
        {
            this.Title = title;
            _errorControl.ShowError(title, message, extendedMessage, exc);
            return this.ShowDialog();
        }

        public bool? ShowError(string message, string extendedMessage, Exception exc)
        {
            _errorControl.ShowError(message, extendedMessage, exc);
            return this.ShowDialog();
        }

        public bool? ShowError(Due_ErrorDescriptor descriptor)
        {
            _errorControl.ShowError(descriptor);
            return this.ShowDialog();
        }
    }
}
