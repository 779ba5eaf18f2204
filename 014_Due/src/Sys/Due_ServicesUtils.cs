/*
 * Finds installed Windows services by exact name and asks the service control manager to stop or
 * start them, returning how many requests were sent. Both methods fetch a controller for every
 * service on the machine, test each one against every requested name, and dispose all controllers
 * afterwards.
 */
using System;
using System.ServiceProcess;

namespace Due.Sys
{
    public static class Due_ServicesUtils
    {
        public static int StopServices(string[] names)
        {
            int retVal = 0;

            // GetServices returns a new controller for each installed service. All of them,
            // matched or not, are disposed in the finally block, even when Stop throws.
            ServiceController[] s = ServiceController.GetServices();

            try
            {
                foreach (ServiceController item in s)
                {
                    foreach (string name in names)
                    {
                        if (item.ServiceName.Equals(name, StringComparison.CurrentCulture) == false)
                            continue;
                        
                        if (item.CanStop == false)
                            continue;

                        // Stop only sends the request and does not wait, so the service may still
                        // be stopping when the method returns. A name listed twice is tested twice
                        // against the same service and can be counted twice.
                        item.Stop();
                        retVal++;
                    }
                }
            }
            finally
            {
                foreach (ServiceController sc in s)
                    sc.Dispose();
            }

            return retVal;
        }

        public static int StartServices(string[] names)
        {
            int retVal = 0;

            ServiceController[] s = ServiceController.GetServices();

            try
            {
                foreach (ServiceController item in s)
                {
                    foreach (string name in names)
                    {
                        if (item.ServiceName.Equals(name, StringComparison.CurrentCulture) == false)
                            continue;

                        // A service that is already running is skipped and not counted. Any other
                        // status leads to a Start request.
                        if (item.Status == ServiceControllerStatus.Running)
                            continue;

                        item.Start();
                        retVal++;
                    }
                }
            }
            finally
            {
                foreach (ServiceController sc in s)
                    sc.Dispose();
            }

            return retVal;
        }
    }
}
