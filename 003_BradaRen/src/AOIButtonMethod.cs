/*
 * COM dispatch interface through which clients open and close the device and fire test events,
 * with fixed dispatch numbers.
 */
using System.Runtime.InteropServices;
namespace BradaRen;

[Guid("15AF8855-DFED-48BC-96F3-A69041E9AA95")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
[ComVisible(true)]
public interface AOIButtonMethod
{
    [DispId(1)]
    bool DeviceOpen(string errorString);

    [DispId(2)]
    bool DeviceClose();

    [DispId(3)]
    void testLogin();

    [DispId(4)]
    void testLogout();
}
