using System.Collections;

namespace Due.Windows.Wpf
{
    /// <summary>
    /// Searches the suggestions for the typed text, at most maxResults of them.
    /// </summary>
    public delegate IEnumerable Due_AutoCompleteEventHandler(string text, int maxResults);
}
