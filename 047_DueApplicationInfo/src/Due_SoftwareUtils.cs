/*
 * Guard helpers that throw an ArgumentException, or an ArgumentNullException for the version, when
 * an id or version is invalid, with the caller's action text placed in the message.
 */
using System;

namespace Due.ApplicationInfo
{
    /// <summary>
    /// Utilities for software management; can be used on any company.
    /// 
    /// </summary>
    /// <remarks>
    /// <para>
    /// Part of public API.
    /// </para>
    /// </remarks>
    public static class Due_SoftwareUtils
    {
        /// <summary>
        /// Ids below 1 are rejected, so 0 and negatives throw while 1 passes; an action of "load"
        /// gives the message "Cannot load for an invalid product id".
        /// </summary>
        public static void CheckProductId(int productId, string action)
        {
            if (productId < 1)
                throw new ArgumentException(
                    "Cannot " + action + " for an invalid product id",
                    "productId");
        }
        public static void CheckCustomerId(int customerId, string action)
        {
            if (customerId < 1)
                throw new ArgumentException(
                    "Cannot " + action + " for an invalid customer id",
                    "customerId");
        }
        /// <summary>
        /// Only null is rejected; any non-null Version, including 0.0, passes.
        /// </summary>
        public static void CheckVersion(Version version, string action)
        {
            if (version == null)
                throw new ArgumentNullException(
                    "version",
                    "Cannot " + action + " for an invalid version");
        }
    }
}
