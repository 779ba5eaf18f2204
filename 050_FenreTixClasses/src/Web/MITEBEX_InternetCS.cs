/*
 * Asks wininet's InternetGetConnectedState whether the machine reports an internet connection,
 * ignoring the returned flags; true means connected.
 */
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace FenreTix.Classes.Web
{
    public class MITEBEX_InternetCS
    {
        [DllImport("wininet.dll")]
        private extern static bool InternetGetConnectedState(out int Description, int ReservedValue);
        public static bool verificaConnessioneInternet()
        {
            int i;
            return InternetGetConnectedState(out i, 0);
        }
    }
}
