/*
 * COM dispatch interface that clients implement to receive the controller's logged-in and
 * logged-out codes.
 */
namespace BradaRen;
using System.Runtime.InteropServices;

[Guid("399C4B0D-4C60-4D40-B806-F2814DF6DA8B")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
[ComVisible(true)]
public interface AOIButtonEvents
{
    [DispId(1)]
    void OnLoggedInEvent(string code);

    [DispId(2)]
    void OnLoggedOutEvent(string code);
}
