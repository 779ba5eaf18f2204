/*
 * A static auto-property stores one string array, null until first assigned.
 */
using System.Windows.Forms;

namespace FenreTix.Classes.Application
{
    public static class MITEBEX_ApplicationArgumentsHandler
    {
        public static string[] Arguments
        {
            get;
            set;
        }
    }
}
