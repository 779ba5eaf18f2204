/*
 * Shows an error descriptor across three tabs (message, extended message, exception text) and
 * offers buttons to copy its description or send it to the errors server. The ErrorDescriptor
 * dependency property holds all the state. Setting it, whether through the CLR setter or a
 * binding, ends in UpdateGUI, which fills the text boxes, hides tabs left empty and logs the
 * description. The ShowError overloads either take a descriptor or build one, then assign it to
 * that property.
 */
using Due.Sys;
using Due.Utils;
using log4net;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace Due.Windows.Wpf
{
   /// <summary>
   /// Interaction logic for Due_ErrorControl.xaml
   /// </summary>
   public partial class Due_ErrorControl : UserControl, Due_IHasDescription, Due_IErrorViewer, Due_IHasUxManager
   {
      private static ILog _log = LogManager.GetLogger(typeof(Due_ErrorControl));

      /// <summary>
      /// Raised from the property callback after the display has been refreshed, with the original
      /// change arguments.
      /// </summary>
      public event DependencyPropertyChangedEventHandler ErrorDescriptorChanged;

      /// <summary>
      /// Bindings on this property are two-way unless stated otherwise, and push changes back to
      /// the source as soon as the value changes.
      /// </summary>
      public static readonly DependencyProperty ErrorDescriptorProperty =  
         DependencyProperty.Register("ErrorDescriptor", typeof(Due_ErrorDescriptor), typeof(Due_ErrorControl), 
         new FrameworkPropertyMetadata() { BindsTwoWayByDefault = true, DefaultUpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged,
            PropertyChangedCallback = (d, e) =>
         {
            Due_ErrorControl control = d as Due_ErrorControl;
            if (control != null)
            {
               // Routes the new value through the CLR setter so that values set by a binding also
               // reach UpdateGUI. SetValue with an equal value raises no further change, so the
               // callback does not recurse.
               control.ErrorDescriptor = e.NewValue as Due_ErrorDescriptor;
               if (control.ErrorDescriptorChanged != null)
                  control.ErrorDescriptorChanged(d, e);
            }
         }
         });

      public Due_ErrorControl()
      {
         InitializeComponent();
      }

      protected override void OnInitialized(EventArgs e)
      {
         base.OnInitialized(e);
      }

      /// <summary>
      /// The UX manager instance
      /// </summary>
      public Due_UXManager UXManager
      {
         // The manager is looked up from the pool on every access rather than being held by the
         // control.
         get { return Due_ManagersPool.GetManager<Due_UXManager>(); }
      }

      public Due_ErrorDescriptor ErrorDescriptor
      {
         get { return GetValue(ErrorDescriptorProperty) as Due_ErrorDescriptor; }
         set
         {
            SetValue(ErrorDescriptorProperty, value);
            UpdateGUI();
         }
      }

      /// <summary>
      /// With no descriptor, the three text boxes are emptied, but the header label and the tab
      /// visibility are left as they were.
      /// </summary>
      public void UpdateGUI()
      {
         if (ErrorDescriptor == null)
         {
            messageLBL.Text = string.Empty;
            exceptionHeadValLBL.Text = string.Empty;
            exceptionTB.Text = string.Empty;
            return;
         }

         // The header is replaced only when the title has content; otherwise it keeps its previous
         // content.
         if (ErrorDescriptor.Title.HasContent())
            messageHeadLBL.Content = ErrorDescriptor.Title;

         // A message identical to the title is not repeated in the body, and messageLBL is then
         // left empty.
         if (ErrorDescriptor.Message != ErrorDescriptor.Title)
            messageLBL.Text = ErrorDescriptor.Message;
         else
            messageLBL.Text = string.Empty;

         if (ErrorDescriptor.Error != null)
         {
            // The extended message goes to the Details tab only when it differs from the
            // exception's ToString text. The Exception tab gets the extended description of the
            // exception.
            if (ErrorDescriptor.ExtendedMessage != ErrorDescriptor.Error.ToString())
               exceptionHeadValLBL.Text = ErrorDescriptor.ExtendedMessage;
            else
               exceptionHeadValLBL.Text = string.Empty;
            exceptionTB.Text = ErrorDescriptor.Error.GetExtendedDescription();
         }
         else
         {
            exceptionHeadValLBL.Text = ErrorDescriptor.ExtendedMessage;
            exceptionTB.Text = string.Empty;
         }

         // Both tabs are first shown or hidden together. The next two lines then narrow this, so
         // each tab ends up visible only when its own text box has content.
         ExtraInfoIsVisible = ExtraInfoIsAvailable;
         exceptionHeadValGB.Visibility = exceptionHeadValLBL.Text.HasContent() ? Visibility.Visible : Visibility.Collapsed;
         exceptionGB.Visibility = exceptionTB.Text.HasContent() ? Visibility.Visible : Visibility.Collapsed;

         //Se piove inseriamo anche nel log
         _log.Error("Exception window: " + Description);
      }

      /// <summary>
      /// Reads true if either extra tab is visible. Setting it shows or hides both tabs together.
      /// </summary>
      public bool ExtraInfoIsVisible
      {
         get { return exceptionHeadValGB.Visibility == Visibility.Visible || exceptionGB.Visibility == Visibility.Visible; }
         set
         {
            Visibility v = value ? Visibility.Visible : Visibility.Collapsed;
            exceptionHeadValGB.Visibility = v;
            exceptionGB.Visibility = v;
         }
      }

      /// <summary>
      /// Indicates if extra information are available
      /// </summary>
      public bool ExtraInfoIsAvailable
      {
         // True when either the details box or the exception box has text, as filled by the last
         // UpdateGUI.
         get { return exceptionHeadValLBL.Text.HasContent() || exceptionTB.Text.HasContent(); }
      }

      /// <summary>
      /// Returns false after clearing the display with a null descriptor, and true otherwise.
      /// </summary>
      public bool? ShowError(Due_ErrorDescriptor descriptor)
      {
         ErrorDescriptor = descriptor;
         return ErrorDescriptor != null;
      }

      /// <summary>
      /// Always returns true, since a new descriptor is always built and shown.
      /// </summary>
      public bool? ShowError(string title, string message, string extendedMessage, Exception exc)
      {
         Due_ErrorDescriptor d;

         d = new Due_ErrorDescriptor();
         d.Title = title;
         d.Message = message;
         d.ExtendedMessage = extendedMessage;
         d.Error = exc;

         ErrorDescriptor = d;
         return true;
      }

      /// <summary>
      /// Title is not assigned here, so the header label keeps whatever content it already had.
      /// </summary>
      public bool? ShowError(string message, string extendedMessage, Exception exc)
      {
         Due_ErrorDescriptor d;

         d = new Due_ErrorDescriptor();
         d.Message = message;
         d.ExtendedMessage = extendedMessage;
         d.Error = exc;

         ErrorDescriptor = d;
         return true;
      }

      /// <summary>
      /// Restituisce una descrizione dell'errore
      /// </summary>
      public string Description
      {
         // Empty when no descriptor is set, so copying then puts an empty string on the clipboard.
         get
         {
            if (ErrorDescriptor != null)
               return ErrorDescriptor.Description;
            return string.Empty;
         }
      }

      #region Button handlers
      /// <summary>
      /// Copia il testo negli appunti
      /// </summary>
      /// <param name="sender"></param>
      /// <param name="e"></param>
      private void clipboardCopyBTN_Click(object sender, RoutedEventArgs e)
      {
         // Clipboard failures are only logged; no message is shown to the user.
         try
         {
            Clipboard.SetText(Description);
         }
         catch (Exception ex)
         {
            _log.Error(ex);
         }
      }

      private void SendErrorToServerBTN_Click(object sender, RoutedEventArgs e)
      {
         try
         {
            // Passes the current ErrorDescriptor as it is, including when none has been set.
            Due_ApplicationStaticEnvironment.SendToErrorsServer(ErrorDescriptor, true);
         }
         catch (Exception ex)
         {
            _log.Error(ex);
         }
      }
      #endregion
   }
}
