/*
 * Generic read-only Viewer property of type T, with no type constraint.
 */
using System.Windows.Forms;

namespace Due.Utils
{
    public interface Due_IHasViewer<T>
    {
        T Viewer { get; }
    }
}
