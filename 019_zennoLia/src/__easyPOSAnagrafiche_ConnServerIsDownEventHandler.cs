/*
 * Parameterless handler shape matching ConnServerIsDown on __easyPOSAnagrafiche.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __easyPOSAnagrafiche_ConnServerIsDownEventHandler();
}
