/*
 * Declares a completion event carrying Due_ConnectionEventArgs and a plain cancellation event.
 */
using System.Windows.Forms;

namespace Due.Data
{
    public interface Due_IConnectionProviderGenerator
    {
        event System.EventHandler<Due_ConnectionEventArgs> ConnectionGenerationCompleted;
        event System.EventHandler ConnectionGenerationCanceled;
    }
}
