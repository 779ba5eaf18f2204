/*
 * ShowGui takes a caller, a host target and Hashtable parameters, and returns an untyped object.
 */
using System.Collections;
using System.Windows.Forms;

namespace Due.Sys
{
    public interface Due_IHasGUI
    {
        object ShowGui(object caller, object hostTarget, Hashtable parameters);
    }
}
