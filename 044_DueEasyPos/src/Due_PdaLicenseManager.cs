using System.Collections.Generic;
using System.Data;
using System.Linq;

using Due.Crypto;
using Due.Data;
using Due.Sys;
using Due.Utils;

namespace Due.EasyPos
{
    public sealed class Due_PdaLicenseManager : Due_BaseManager
    {
        private Due_CryptographyManager _lazyCryptoManager;
        public Due_CryptographyManager CryptographicManager
        {
            get
            {
                if (_lazyCryptoManager == null) _lazyCryptoManager = new Due_CryptographyManager();
                return _lazyCryptoManager;
            }
        }

        /// <summary>
        /// Checks if the device is a supported model and in case returns also the additional data
        /// </summary>
        /// <param name="conn">Connection used to retrieve the device information</param>
        /// <param name="deviceSerialNumber">The device serial number</param>
        /// <param name="parametriLicenza">Additional License parameters</param>
        /// <returns>True if the device is supported, otherwise false</returns>
        public bool IsSupportedDevice(IDbConnection conn, string deviceSerialNumber, out List<string> parametriLicenza)
        {
            if (conn == null) throw new System.ArgumentNullException("conn", "Cannot check device licence for a null DB connection");
            if(!deviceSerialNumber.HasContent()) throw new System.ArgumentException("Cannot check device licence for a null or empty device serial number", "deviceSerialNumber");

            bool retVal = false;
            parametriLicenza = null;

            string deviceSerialNumberCrypted = CryptographicManager.Encrypt(deviceSerialNumber, Due_CryptographyManager.CRYPTO_KEY);
            int columnIndexSerialNumber = 0;
            int columnIndexAdditionalInfoString = 1;
            string sql = "Select c,d from PIZ_tabLicenzePDA where c=@ChiaveLicenza";

            IDbCommand cmd = Due_DbUtils.GetNewCommand(conn, sql, CommandType.Text);
            Due_DbUtils.AddParameter(cmd, "@ChiaveLicenza", deviceSerialNumberCrypted, DbType.String);
            conn.Open();
            try
            {
                IDataReader dataReader = cmd.ExecuteReader();
                while (dataReader.Read())
                {
                    string serNumber = (string)dataReader[columnIndexSerialNumber];
                    if (serNumber == deviceSerialNumberCrypted)
                    {
                        string addInfoString = dataReader.IsDBNull(columnIndexAdditionalInfoString) ? string.Empty : (string)dataReader[columnIndexAdditionalInfoString];
                        parametriLicenza = DecodeLicenseExtendedInfo(addInfoString, deviceSerialNumberCrypted, ref retVal);
                        break;
                    }
                }
            }
            finally
            {
                conn.Close();
            }

            return retVal;
        }

        /// <summary>
        /// Splits the given content string by the § symbol
        /// </summary>
        /// <param name="content">Content to be splitted</param>
        /// <returns>String array containing splitted elements</returns>
        private static string[] SplitContent(string content)
        {
            string[] retVal;
            char separatorChar = '§';
            char[] separator = { separatorChar };

            retVal = content.Replace("%$%", separatorChar.ToString()).Split(separator);
            return retVal;
        }

        /// <summary>
        /// Decrypts the license extended data and checkes validity of the first parameter
        /// </summary>
        /// <param name="cryptedInfo">Element where License extended data are crypted. Additional data are separated by §</param>
        /// <param name="MACAddress">Device MAC Address</param>
        /// <param name="isInfoStringValid">Returns TRUE if the first piece of information is equal to the MAC Address otherwise it returns FALSE </param>
        /// <returns>List of decrypted license extended data</returns>
        private List<string> DecodeLicenseExtendedInfo(string cryptedInfo, string MACAddress, ref bool isInfoStringValid)
        {
            List<string> retVal = new List<string>();
            string infoString = CryptographicManager.Decrypt(cryptedInfo, Due_CryptographyManager.CRYPTO_KEY);

            // Parse the splitted parameter string
            string[] parameters = SplitContent(infoString);
            if (parameters.GetLength(0) > 0)
            {
                // check that the first piece of information corresponds to the MAC address
                if (CryptographicManager.Decrypt(MACAddress, Due_CryptographyManager.CRYPTO_KEY) == parameters[0])
                {
                    isInfoStringValid = true;
                }
                else
                {
                    isInfoStringValid = false;
                }
            }

            // Add the params to the list
            for (int i = 0; i < parameters.Length; i++)
            {
                retVal.Add(parameters[i]);
            }

            return retVal;
        }
    }
}
