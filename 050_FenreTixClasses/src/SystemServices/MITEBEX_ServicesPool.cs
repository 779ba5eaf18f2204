/*
 * A process-wide static registry that maps string keys to service instances and keeps them in key
 * order in a SortedDictionary. AddManager registers an instance under a key, GetManager looks it
 * up, and the generic overload also casts the result to the requested service type.
 */
using System;
using System.Collections.Generic;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.SystemServices
{
    public static class MITEBEX_ServicesPool
    {
        private static readonly SortedDictionary<string, MITEBEX_Service> _managers = new SortedDictionary<string, MITEBEX_Service>();
        public static void AddManager(string managerKey,MITEBEX_Service managerInstance)
        {
            if(MITEBEX_Utils.HasReadableContent(managerKey) == false)
                throw new ArgumentException("Cannot add a manager instance given an invalid key","managerKey");

            if(managerInstance == null)
                throw new ArgumentNullException("managerInstance","Cannot add a null manager instance");


            // Adding the same instance again under its key leaves the entry as it is. A different
            // instance under an existing key throws, so a mapping once made cannot be replaced.
            if(_managers.ContainsKey(managerKey))
            {
                var entry = _managers[managerKey];
                if(entry != managerInstance)
                    throw new ArgumentException(string.Format("Cannot add the  manager '{0}' with the key '{1}', since the manager '{2}' has already been mapped with the same key" , managerInstance , managerKey , entry) , "managerKey");
            }
            
            _managers[managerKey] = managerInstance;
        }

        public static T GetManager<T>(string managerKey) where T: MITEBEX_Service
        {
            if(MITEBEX_Utils.HasReadableContent(managerKey) == false)
                throw new ArgumentException("Cannot get a manager instance given an invalid key","managerKey");
            // The cast throws InvalidCastException when the registered service is not a T.
            return (T)GetManager(managerKey);
        }

        public static MITEBEX_Service GetManager(string managerKey)
        {
            if(MITEBEX_Utils.HasReadableContent(managerKey) == false)
                throw new ArgumentException("Cannot get a manager instance given an invalid key","managerKey");
            // The indexer throws KeyNotFoundException for a key that was never registered.
            return _managers[managerKey];
        }

    }
}
