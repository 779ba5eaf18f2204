/*
 * The calls that COM hosts make on the key-reader window (AddImatMng): open the reader on a port
 * number, and close it.
 */
using System.Runtime.InteropServices;

namespace Addimat_COM_WF
{
    [Guid("3367C030-D7A6-4D15-AA3B-28BA2573AA8A")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComVisible(true)]
    public interface Addimat_COM_WF_Method
    {
        [DispId(1)]
        bool DeviceOpen(int port, string errorString);

        [DispId(2)]
        bool DeviceClose();
    }
}
