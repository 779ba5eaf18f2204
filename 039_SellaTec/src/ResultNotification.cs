using System;
using System.Runtime.InteropServices;

namespace SellaTec
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class ResultNotification : IResultNotification
    {
        public string message { get; set; }

        public string salt { get; set; }

        public bool success { get; set; }
    }
}
