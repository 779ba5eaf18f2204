/*
 * Wakes a machine by its MAC address string through MITEBEX_MagicPacket, returning its WakeUp result,
 * or -1 when any exception is thrown.
 */
using System.Net.Sockets;

namespace FenreTix.Classes.Web
{
    public class MITEBEX_WakeOnLan
    {
        public static int WakeUp(string macAdress)
        {
            try
            {
                MITEBEX_MagicPacket magicPacket = new MITEBEX_MagicPacket(macAdress);
                return magicPacket.WakeUp();
            }
            catch
            {
                return -1;
            }

        }

    }

}
