/*
 * Carries the license, company, address, reseller and platform details of one installed product,
 * plus SQL Server information, as settable properties filled by the license-reading code.
 */
using Due.Sys;
using Due.Utils;

namespace Due.ApplicationInfo
{
    /// <summary>
    /// Contains data about a product installation version.
    /// </summary>
    public class Due_SoftwareInstanceInfo : Due_VersionedItem, Due_IHasNameGetSet, Due_IHasDescriptionGetSet
    {
        #region serial number versioning
        /// <summary>
        /// Set from column c of the license table as stored, without decryption.
        /// </summary>
        public string LicenseKey { get; set; }
        public string CompanyName { get; set; }
        public string CompanyBusinessCode { get; set; }
        public string CompanyContactEmail { get; set; }
        public string CompanyContactPhone { get; set; }
        #endregion

        #region license versioning
        /// <summary>
        /// Dates and counts in this region are kept as the raw strings read from the license, not
        /// parsed.
        /// </summary>
        public string LicenseActivationDate { get; set; }
        public string MaintenanceExpiryDate { get; set; }
        public string AddressStreet { get; set; }
        public string AddressZip { get; set; }
        public string AddressCity { get; set; }
        public string AddressProvince { get; set; }
        public string ResellerCompanyName { get; set; }
        public string ResellerInfo { get; set; }
        public string ClientMachineName { get; set; }
        public string TimeBombExpiryDate { get; set; }
        public string DemoDays { get; set; }
        public string ActivationsCount { get; set; }
        public string TerminalLicensesCount { get; set; }
        #endregion

        /// <summary>
        /// Describes the machine where the info was gathered, not the licensed one.
        /// </summary>
        public Due_PlatformInfo PlatformInfo { get; set; }
        /// <summary>
        /// Not set by the license-file reader; the path taken when no license file is found fills
        /// it with a non-existent instance.
        /// </summary>
        public Due_SqlServerInfo SqlServerInfo { get; set; }

        #region Due_SoftwareVersionInfo Members


        /// <summary>
        /// Get or sets the Description.
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Get or sets the Due_IHasName.Name.
        /// </summary>
        public string Name { get; set; }
        #endregion

        #region method overrides
        /// <summary>
        /// Delegates to Due_ReflectionUtils.GetReflectionDescription, passing true, a dash and a
        /// newline.
        /// </summary>
        public override string ToString()
        {
            return Due_ReflectionUtils.GetReflectionDescription(this, true, "-", System.Environment.NewLine);
        }
        #endregion
    }
}
