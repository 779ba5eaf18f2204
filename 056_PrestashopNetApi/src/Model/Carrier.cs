/*
 * Maps a carrier record for data contract serialization, with elements ordered 1 to 22 by their
 * Order values. Seven flags (deleted, is_module, active, is_free, shipping_handling,
 * shipping_external and need_range) use one pattern. Each is stored as a private serialized int
 * and exposed through an unserialized bool that reads 1 as true and writes back 1 or 0. The
 * remaining members are plain ints, strings and one LocalizedString.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "carrier", Namespace = "")]
    public sealed class Carrier
    {
        [DataMember(Name = "id", Order = 1)]
        public int Id { get; set; }

        /// <summary>
        /// Serialized value behind IsDeleted. Any stored value other than 1, such as 2, reads as
        /// false, and assigning the bool then normalizes it to 1 or 0.
        /// </summary>
        [DataMember(Name = "deleted", Order = 2)]
        private int InternalIsDeleted { get; set; }
        public bool IsDeleted
        {
            get { return this.InternalIsDeleted == 1; }
            set { this.InternalIsDeleted = value ? 1 : 0; }
        }

        /// <summary>
        /// Same int-to-bool pairing as deleted. Only this private int is written under "is_module".
        /// </summary>
        [DataMember(Name = "is_module", Order = 3)]
        private int InternalIsModule { get; set; }
        public bool IsModule
        {
            get { return this.InternalIsModule == 1; }
            set { this.InternalIsModule = value ? 1 : 0; }
        }

        [DataMember(Name = "id_tax_rules_group", Order = 4)]
        public int TaxRulesGroupId { get; set; }

        [DataMember(Name = "id_reference", Order = 5)]
        public int ReferenceId { get; set; }

        [DataMember(Name = "name", Order = 6)]
        public string Name { get; set; }

        /// <summary>
        /// Backs IsActive. Assigning IsActive = true stores 1, which is what gets emitted under
        /// "active".
        /// </summary>
        [DataMember(Name = "active", Order = 7)]
        private int InternalIsActive { get; set; }
        public bool IsActive
        {
            get { return this.InternalIsActive == 1; }
            set { this.InternalIsActive = value ? 1 : 0; }
        }

        [DataMember(Name = "is_free", Order = 8)]
        private int InternalIsFree { get; set; }
        public bool IsFree
        {
            get { return this.InternalIsFree == 1; }
            set { this.InternalIsFree = value ? 1 : 0; }
        }

        [DataMember(Name = "url", Order = 9)]
        public string Url { get; set; }

        /// <summary>
        /// The wire name is "shipping_handling", and the bool view over it is named
        /// IsHandlingShipping.
        /// </summary>
        [DataMember(Name = "shipping_handling", Order = 10)]
        private int InternalIsHandlingShipping { get; set; }
        public bool IsHandlingShipping
        {
            get { return this.InternalIsHandlingShipping == 1; }
            set { this.InternalIsHandlingShipping = value ? 1 : 0; }
        }

        [DataMember(Name = "shipping_external", Order = 11)]
        private int InternalIsShippingExternal { get; set; }
        public bool IsShippingExternal
        {
            get { return this.InternalIsShippingExternal == 1; }
            set { this.InternalIsShippingExternal = value ? 1 : 0; }
        }

        /// <summary>
        /// The element name is fixed here as "range_behavior", so renaming the property does not
        /// change the serialized name.
        /// </summary>
        [DataMember(Name = "range_behavior", Order = 12)]
        public int RangeBehaviour { get; set; }

        [DataMember(Name = "shipping_method", Order = 13)]
        public int ShippingMethod { get; set; }

        [DataMember(Name = "max_width", Order = 14)]
        public int MaximumWidth { get; set; }

        [DataMember(Name = "max_height", Order = 15)]
        public int MaximumHeight { get; set; }

        [DataMember(Name = "max_depth", Order = 16)]
        public int MaximumDepth { get; set; }

        [DataMember(Name = "max_weight", Order = 17)]
        public int MaximumWeight { get; set; }

        [DataMember(Name = "grade", Order = 18)]
        public int Grade { get; set; }

        [DataMember(Name = "external_module_name", Order = 19)]
        public string ExternalModuleName { get; set; }

        /// <summary>
        /// Backs IsNeedRange, using the same rule that only 1 means true.
        /// </summary>
        [DataMember(Name = "need_range", Order = 20)]
        private int InternalIsNeedRange { get; set; }
        public bool IsNeedRange
        {
            get { return this.InternalIsNeedRange == 1; }
            set { this.InternalIsNeedRange = value ? 1 : 0; }
        }

        [DataMember(Name = "position", Order = 21)]
        public int Position { get; set; }

        /// <summary>
        /// Last element, Order 22. Delay holds a LocalizedString rather than a plain string.
        /// </summary>
        [DataMember(Name = "delay", Order = 22)]
        public LocalizedString Delay { get; set; }
    }
}
