/*
 * Exposes the service subsystem held by MITEBEX_ServiceSubSystemHost as a system core. The getter
 * casts directly, so a stored service that is not a core throws InvalidCastException.
 */
using FenreTix.Classes.Services;

namespace FenreTix.Classes.SystemCore
{
    public class MITEBEX_SystemCoreHost
    {
        public static MITEBEX_ISystemCore SystemCore
        {
            get
            {
                return (MITEBEX_ISystemCore)MITEBEX_ServiceSubSystemHost.ServiceSubSystem;
            }
            set
            {
                MITEBEX_ServiceSubSystemHost.ServiceSubSystem = value;
            }
        }
    }
}
