using System;
using System.ServiceProcess;

namespace Due.Sys
{
    public static class Due_ServicesUtils
    {
        public static int StopServices(string[] names)
        {
            int retVal = 0;

            ServiceController[] s = ServiceController.GetServices();

            foreach (ServiceController item in s)
            {
                foreach (string name in names)
                {
                    if (item.ServiceName.Equals(name, StringComparison.CurrentCulture) == false)
                        continue;
                    
                    if (item.CanStop == false)
                        continue;

                    item.Stop();
                    retVal++;
                }
            }

            return retVal;
        }

        public static int StartServices(string[] names)
        {
            int retVal = 0;

            ServiceController[] s = ServiceController.GetServices();

            foreach (ServiceController item in s)
            {
                foreach (string name in names)
                {
                    if (item.ServiceName.Equals(name, StringComparison.CurrentCulture) == false)
                        continue;

                    item.Start();
                    retVal++;
                }
            }

            return retVal;
        }
    }
}
