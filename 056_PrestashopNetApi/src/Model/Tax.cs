using System.Runtime.Serialization;

using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
	/// <summary>
    /// Provides a way to represent a tax
    /// </summary>
    [DataContract(Name = "tax", Namespace = "")]
    public sealed class Tax
    {
        /// <summary>
        /// Identifier
        /// </summary>
        [DataMember(Name = "id", Order = 1)]
        public int? Id { get; set; }

		/// <summary>
		/// Gets or sets a value indicating the percentage of the tax 
		/// </summary>
		[DataMember(Name = "rate", Order = 2)]
		public float? Rate { get; set; }

        /// <summary>
        /// Gets a value indicating whether the tax is active
        /// </summary>
        [DataMember(Name = "active", Order = 3)]
        public string Active { get; set; }

        /// <summary>
        /// Gets a value indicating whether the tax is deleted
        /// </summary>
        [DataMember(Name = "deleted", Order = 4)]
        public string deleted { get; set; }
    }
}
