/*
 * The events that the key-reader window (AddImatMng) raises to COM hosts: a waiter's key read,
 * and the key taken away.
 */
using System.Runtime.InteropServices;

namespace Addimat_COM_WF
{
    [Guid("FC782942-6070-426A-B4AD-3496450D184C")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComVisible(true)]
    public interface Addimat_COM_WF_Event
    {
        [DispId(1)]
        void OnLoggedInEvent(string codice);

        [DispId(2)]
        void OnLoggedOutEvent(string codice);
    }
}
