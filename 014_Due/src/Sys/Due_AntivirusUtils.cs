using System;
using log4net;
using Due.Utils;

namespace Due.Sys
{
    public static class Due_AntivirusUtils
    {
        static ILog _log = LogManager.GetLogger(typeof(Due_AntivirusUtils));

        /// <summary>
        ///  Ritorna true se riesce a rilevare un antivirus, false se riesce a rilevare che non ci sono antivirus installati
        ///  null se non è riuscito a rilevare se un antivirus repe installato o no
        /// </summary>
        /// <returns></returns>
        public static bool? IsAntivirusInstalled()
        {  
            bool? result1 = IsAntivirusInstalled("\\\\" + Environment.MachineName + "\\root\\SecurityCenter");

            bool? result2 = IsAntivirusInstalled("\\\\" + Environment.MachineName + "\\root\\SecurityCenter2");

            if(!result1.HasValue && !result2.HasValue)
            {
                return null;
            }

            if(Due_BooleanUtils.ToBoolean(result1, false) || Due_BooleanUtils.ToBoolean(result2, false))
            {
                return true;
            }

            return false;

        }
        static bool? IsAntivirusInstalled(string wmipathstr)
        {
            if (!Due_StringUtils.HasContent(wmipathstr))
            {
                return null;
            }

            try
            {
                using (System.Management.ManagementObjectSearcher searcher = new System.Management.ManagementObjectSearcher(wmipathstr, "SELECT * FROM AntivirusProduct"))
                using (System.Management.ManagementObjectCollection instances = searcher.Get())
                {
                    return instances.Count > 0;
                }
            }
            catch (Exception ex)
            {
                _log.Error("IsAntivirusInstalled on path '" + wmipathstr + "'", ex);

                return null;
            }
        }
    }
}
