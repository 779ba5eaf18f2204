using System;

namespace FenreTix.Classes.SystemCore
{
    public class MITEBEX_SystemCoreEventArgs : EventArgs
    {
    }
}
