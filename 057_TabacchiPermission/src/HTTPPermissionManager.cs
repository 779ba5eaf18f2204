/*
 * Exposes a COM-callable permission check. It appends an activation key to a configured validation
 * URI, downloads the HTTP response, and grants permission when the response text ends in "OK".
 * Exceptions raised during the request are caught and reported through the out parameters instead
 * of being thrown.
 */
using System;
using System.Net;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace TabacchiPermission
{
    [Guid("6F0973D7-35CA-4B62-A397-8DA7FDC23A3F")]
    [ComVisible(true), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ITabacchiPermission
    {
        bool isPermitted(string activationKey, out bool connectionError, out string descrError);
    }

    [Guid("869C9F22-529E-4F65-B1E8-5C30F8728CF9")]
    [ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class TestIfIsPermitted : ITabacchiPermission
    {
        public bool isPermitted(string activationKey, out bool connectionError, out string descrError)
        {
            string sURI = Properties.Settings.Default.validateTabacchiURI;
            // Spaces are percent-encoded so the key can be appended after the base URI; no other
            // characters are changed.
            activationKey = activationKey.Replace(" ", "%20");
            sURI += activationKey;

            try
            {
                using (System.Net.WebClient wc = new System.Net.WebClient())
                {
                    string result = wc.DownloadString(sURI);

                    connectionError = false;
                    descrError = "";
                    // Only the last two characters are compared, so "Key valid: OK" returns true;
                    // a response shorter than two characters throws here and ends up in the catch.
                    return (result.Substring(result.Length - 2, 2) == "OK");
                }
            }
            catch (Exception ex)
            {
                // Set for any exception inside the try, not only network failures.
                connectionError = true;
                descrError = ex.Message.ToString();
                return false;
            }
        }
    }
}
