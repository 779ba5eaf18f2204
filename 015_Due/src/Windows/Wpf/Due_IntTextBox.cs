/*
 * A TextBox that cancels each piece of typed text unless all its characters pass
 * AreAllValidNumericIntChars.
 */
using Due.Utils;
using System.Windows.Controls;
using System.Windows.Input;

namespace Due.Windows.Wpf
{
   /// <summary>
   /// Textbox che consente l'inserimento di numeri interi
   /// </summary>
   public sealed class Due_IntTextBox : TextBox
   {
      /// <summary>
      /// Costruttore
      /// </summary>
      public Due_IntTextBox()
         : base()
      {}

      /// <summary>
      /// Gestisce l'evento di preview input mascherando i caratteri non numerici
      /// </summary>
      /// <param name="e">Event args</param>
      protected override void OnPreviewTextInput(TextCompositionEventArgs e)
      {
         // Marking the event handled stops rejected text from entering the box. The base handler
         // still runs afterwards.
         e.Handled = !e.Text.AreAllValidNumericIntChars();
         base.OnPreviewTextInput(e);
      }
   }
}
