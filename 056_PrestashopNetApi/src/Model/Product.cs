/*
 * Maps the shop's product resource to and from XML through the data contract serializer. Most
 * numeric, boolean and date members are kept as private text properties that carry the DataMember
 * attributes, so the serializer moves raw text and odd values from the shop do not stop reading.
 * The public typed properties convert that text on each access through int.TryParse,
 * SerializationHelper and NumberHelper. Dates are parsed on first read and cached, and Clone makes
 * a shallow copy with a few write-sensitive fields cleared.
 */
using Prestashop.Net.Api.Helper;
using System;
using System.Globalization;
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "product", Namespace = "")]
    public sealed class Product : ICloneable
    {
        /// <summary>
        /// Backing text for the price and measurement members, whose setters filter incoming values
        /// before storing them.
        /// </summary>
        private string internalSalePrice;
        private string internalAdditionShippingCost;
        private string internalBuyPrice;
        private string internalEcoTax;
        private string internalWidth;
        private string internalHeight;
        private string internalWeight;
        private string internalDepth;
        /// <summary>
        /// Cached results of parsing date_add and date_upd; null means not parsed yet, so the first
        /// read of AdditionDate or UpdateDate fills them.
        /// </summary>
        private DateTime? additionDate;
        private DateTime? updateDate;

        /// <summary>
        /// Plain public fields without DataMember, so the data contract serializer neither writes
        /// nor reads them.
        /// </summary>
        public bool IsOnline;
        public bool ShowInShowcase;

        /// <summary>
        /// Sets defaults only for products built in code, because the data contract serializer does
        /// not run constructors when reading; after deserialization, members absent from the XML
        /// stay null instead of taking these values.
        /// </summary>
        public Product()
        {
            // Null together with EmitDefaultValue false keeps quantity out of the written XML
            // until AvailableQuantity is set.
            this.InternalAvailableQuantity = null;
            this.InternalIsActive = "1";
            // "0" passes the decimal check in the sale price setter, so price is written as zero
            // rather than nil.
            this.InternalSalePrice = "0";
            this.InternalBuyPrice = "0";
            this.Upc = null;
            this.Ean13 = null;
            this.Associations = new Associations();
        }

        /// <summary>
        /// EmitDefaultValue false drops the id element while Id is null, as for a product not yet
        /// created on the shop.
        /// </summary>
        [DataMember(Name = "id", Order = 0, EmitDefaultValue = false)]
        public int? Id { get; set; }

        /// <summary>
        /// The serializer reads this raw text and ManufacturerId converts it on each access, so an
        /// empty or non-numeric value from the shop reads back as null instead of failing
        /// deserialization.
        /// </summary>
        [DataMember(Name = "id_manufacturer", Order = 1, EmitDefaultValue = false)]
        private string InternalManufacturerId { get; set; }
        /// <summary>
        /// Null stores string.Empty, which is not a string's default, so an empty id_manufacturer
        /// element is still written; only a never-set value is omitted. Text "12" reads as 12, ""
        /// as null.
        /// </summary>
        public int? ManufacturerId
        {
            get { return int.TryParse(this.InternalManufacturerId, out int value) ? value : default(int?); }
            set { this.InternalManufacturerId = value.HasValue == false ? string.Empty : value.ToString(); }
        }

        /// <summary>
        /// Same text-backed pattern and null handling as the manufacturer id.
        /// </summary>
        [DataMember(Name = "id_supplier", Order = 2, EmitDefaultValue = false)]
        private string InternalSupplierId { get; set; }
        public int? SupplierId
        {
            get { return int.TryParse(this.InternalSupplierId, out int value) ? value : default(int?); }
            set { this.InternalSupplierId = value.HasValue == false ? string.Empty : value.ToString(); }
        }

        /// <summary>
        /// Without EmitDefaultValue false this element is always written: as nil while the text is
        /// still null, and empty after CategoryId is set to null.
        /// </summary>
        [DataMember(Name = "id_category_default", Order = 3)]
        private string InternalCategoryId { get; set; }
        public int? CategoryId
        {
            get { return int.TryParse(this.InternalCategoryId, out int value) ? value : default(int?); }
            set { this.InternalCategoryId = value.HasValue == false ? string.Empty : value.ToString(); }
        }

        [DataMember(Name = "id_default_image", Order = 6)]
        private string InternalDefaultImageId { get; set; }
        public int? DefaultImageId
        {
            get { return int.TryParse(this.InternalDefaultImageId, out int value) ? value : default(int?); }
            // Nullable ToString returns an empty string for null, so assigning null stores "", the
            // same result the explicit checks above produce.
            set { this.InternalDefaultImageId = value.ToString(); }
        }

        [DataMember(Name = "id_default_combination", Order = 7)]
        private string InternalDefaultCombinationId { get; set; }
        public int? DefaultCombinationId
        {
            get { return int.TryParse(this.InternalDefaultCombinationId, out int value) ? value : default(int?); }
            set { this.InternalDefaultCombinationId = value.ToString(); }
        }

        [DataMember(Name = "id_tax_rules_group", Order = 8)]
        private string InternalTaxRulesGroupId { get; set; }
        public int? TaxRulesGroupId
        {
            get { return int.TryParse(this.InternalTaxRulesGroupId, out int value) ? value : default(int?); }
            set { this.InternalTaxRulesGroupId = value.ToString(); }
        }

        /// <summary>
        /// Unlike the ids above, setting null stores null here, so EmitDefaultValue false leaves
        /// position_in_category out entirely instead of writing it empty.
        /// </summary>
        [DataMember(Name = "position_in_category", Order = 9, EmitDefaultValue = false, IsRequired = false)]
        private string InternalPositionInCategory { get; set; }
        public int? PositionInCategory
        {
            get
            {
                // Blank text returns null before any parse is tried.
                if (string.IsNullOrWhiteSpace(this.InternalPositionInCategory))
                {
                    return default(int?);
                }

                int value;

                bool parsed = int.TryParse(this.InternalPositionInCategory, out value);

                if (parsed)
                {
                    return value;
                }

                return default(int?);
            }
            set
            {
                this.InternalPositionInCategory = value.HasValue ? value.ToString() : null;
            }
        }

        /// <summary>
        /// Omitted from the written XML while null; Clone clears it.
        /// </summary>
        [DataMember(Name = "manufacturer_name", Order = 10, EmitDefaultValue = false)]
        public string Manufacturer { get; set; }

        [DataMember(Name = "quantity", Order = 11, EmitDefaultValue = false)]
        private string InternalAvailableQuantity { get; set; }
        /// <summary>
        /// Null or empty text reads as 0; any other text goes through int.Parse, which throws for
        /// non-integer text such as "2.5". Setting it always stores digits, so quantity is then
        /// written.
        /// </summary>
        public int AvailableQuantity
        {
            get
            {
                if (string.IsNullOrEmpty(this.InternalAvailableQuantity))
                {
                    return 0;
                }

                return int.Parse(this.InternalAvailableQuantity);
            }

            set { this.InternalAvailableQuantity = value.ToString(); }
        }

        [DataMember(Name = "reference", Order = 12)]
        public string Reference { get; set; }

        [DataMember(Name = "supplier_reference", Order = 13)]
        public string SupplierReference { get; set; }

        [DataMember(Name = "location", Order = 14)]
        public string Location { get; set; }

        /// <summary>
        /// Any value that NumberHelper.IsNotANumber flags is stored as "0"; the check runs both
        /// when the serializer fills the member and when Width is assigned.
        /// </summary>
        [DataMember(Name = "width", Order = 15)]
        private string InternalWidth
        {
            get { return this.internalWidth; }
            set { this.internalWidth = NumberHelper.IsNotANumber(value) ? "0" : value; }
        }
        /// <summary>
        /// Converts through SerializationHelper in both directions, so an assigned value also
        /// passes the InternalWidth check before it is stored.
        /// </summary>
        public double? Width
        {
            get { return SerializationHelper.TryParseDouble(this.InternalWidth); }
            set { this.InternalWidth = SerializationHelper.DoubleToString(value); }
        }

        /// <summary>
        /// Height, depth and weight repeat the width pattern with their own element names and
        /// orders.
        /// </summary>
        [DataMember(Name = "height", Order = 16)]
        private string InternalHeight
        {
            get { return this.internalHeight; }
            set { this.internalHeight = NumberHelper.IsNotANumber(value) ? "0" : value; }
        }
        public double? Height
        {
            get { return SerializationHelper.TryParseDouble(this.InternalHeight); }
            set { this.InternalHeight = SerializationHelper.DoubleToString(value); }
        }

        [DataMember(Name = "depth", Order = 17)]
        private string InternalDepth
        {
            get { return this.internalDepth; }
            set { this.internalDepth = NumberHelper.IsNotANumber(value) ? "0" : value; }
        }
        public double? Depth
        {
            get { return SerializationHelper.TryParseDouble(this.InternalDepth); }
            set { this.InternalDepth = SerializationHelper.DoubleToString(value); }
        }

        [DataMember(Name = "weight", Order = 18)]
        private string InternalWeight
        {
            get { return this.internalWeight; }
            set { this.internalWeight = NumberHelper.IsNotANumber(value) ? "0" : value; }
        }
        public double? Weight
        {
            get { return SerializationHelper.TryParseDouble(this.InternalWeight); }
            set { this.InternalWeight = SerializationHelper.DoubleToString(value); }
        }

        /// <summary>
        /// Flags travel as text and are converted by SerializationHelper on each access, so the
        /// stored form is whatever BooleanToString produces.
        /// </summary>
        [DataMember(Name = "quantity_discount", Order = 19)]
        private string InternalIsQuantityDiscount { get; set; }
        public bool IsQuantityDiscount
        {
            get { return SerializationHelper.ParseBoolean(this.InternalIsQuantityDiscount); }
            set { this.InternalIsQuantityDiscount = SerializationHelper.BooleanToString(value); }
        }

        /// <summary>
        /// The constructor leaves Ean13 and Upc null, and with no EmitDefaultValue setting they are
        /// written as nil elements.
        /// </summary>
        [DataMember(Name = "ean13", Order = 20)]
        public string Ean13 { get; set; }

        [DataMember(Name = "upc", Order = 21)]
        public string Upc { get; set; }

        [DataMember(Name = "on_sale", Order = 25)]
        private string InternalIsOnSale { get; set; }
        public bool IsOnSale
        {
            get { return SerializationHelper.ParseBoolean(this.InternalIsOnSale); }
            set { this.InternalIsOnSale = SerializationHelper.BooleanToString(value); }
        }

        [DataMember(Name = "online_only", Order = 26)]
        private string InternalIsOnlineOnly { get; set; }
        public bool IsOnlineOnly
        {
            get { return SerializationHelper.ParseBoolean(this.InternalIsOnlineOnly); }
            set { this.InternalIsOnlineOnly = SerializationHelper.BooleanToString(value); }
        }

        /// <summary>
        /// Same not-a-number filtering as the measurements, applied to ecotax.
        /// </summary>
        [DataMember(Name = "ecotax", Order = 27)]
        private string InternalEcoTax
        {
            get { return this.internalEcoTax; }
            set { this.internalEcoTax = NumberHelper.IsNotANumber(value) ? "0" : value; }
        }
        public double? EcoTax
        {
            get { return SerializationHelper.TryParseDouble(this.InternalEcoTax); }
            set { this.InternalEcoTax = SerializationHelper.DoubleToString(value); }
        }

        /// <summary>
        /// Unlike the text-backed members this is a plain int, so an empty or non-integer
        /// minimal_quantity makes reading the product fail, and 0 is written when it was never set.
        /// </summary>
        [DataMember(Name = "minimal_quantity", Order = 28)]
        public int MinimalPurchasableQuantity { get; set; }

        /// <summary>
        /// Keeps only text that decimal.TryParse reads with NumberStyles.Number in the invariant
        /// culture, stored unchanged: "12.50" and "1,250.00" are kept as given, while null, "" or
        /// "abc" become "0".
        /// </summary>
        [DataMember(Name = "price", Order = 29)]
        private string InternalSalePrice
        {
            get
            {
                return this.internalSalePrice;
            }
            set
            {
                decimal valueParsed = 0;
                bool converted = decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, out valueParsed);

                if (converted)
                {
                    this.internalSalePrice = value;
                }
                else
                {
                    this.internalSalePrice = "0";
                }
            }
        }
        /// <summary>
        /// An assigned value goes through SerializationHelper.DoubleToString and then the decimal
        /// check of InternalSalePrice; text that fails that check is stored as "0".
        /// </summary>
        public double? SalePrice
        {
            get { return SerializationHelper.TryParseDouble(this.InternalSalePrice); }
            set { this.InternalSalePrice = SerializationHelper.DoubleToString(value); }
        }

        /// <summary>
        /// wholesale_price uses the NumberHelper filter, not the decimal check used for price.
        /// </summary>
        [DataMember(Name = "wholesale_price", Order = 30)]
        private string InternalBuyPrice
        {
            get { return this.internalBuyPrice; }
            set { this.internalBuyPrice = NumberHelper.IsNotANumber(value) ? "0" : value; }
        }
        public double? BuyPrice
        {
            get { return SerializationHelper.TryParseDouble(this.InternalBuyPrice); }
            set { this.InternalBuyPrice = SerializationHelper.DoubleToString(value); }
        }

        [DataMember(Name = "unity", Order = 31)]
        public string Unity { get; set; }

        /// <summary>
        /// Additional shipping cost uses the same NumberHelper filter as the measurements.
        /// </summary>
        [DataMember(Name = "additional_shipping_cost", Order = 33)]
        private string InternalAdditionShippingCost
        {
            get { return this.internalAdditionShippingCost; }
            set { this.internalAdditionShippingCost = NumberHelper.IsNotANumber(value) ? "0" : value; }
        }
        public double? AdditionalShippingCost
        {
            get { return SerializationHelper.TryParseDouble(this.InternalAdditionShippingCost); }
            set { this.InternalAdditionShippingCost = SerializationHelper.DoubleToString(value); }
        }

        [DataMember(Name = "customizable", Order = 34)]
        private string InternalIsCustomizable { get; set; }
        public bool IsCustomizable
        {
            get { return SerializationHelper.ParseBoolean(this.InternalIsCustomizable); }
            set { this.InternalIsCustomizable = SerializationHelper.BooleanToString(value); }
        }

        /// <summary>
        /// Setting null stores an empty string through Nullable ToString, so text_fields is still
        /// written, but empty.
        /// </summary>
        [DataMember(Name = "text_fields", Order = 35)]
        private string InternalTextFieldsCount { get; set; }
        public int? TextFieldsCount
        {
            get { return int.TryParse(this.InternalTextFieldsCount, out int value) ? value : default(int?); }
            set { this.InternalTextFieldsCount = value.ToString(); }
        }

        [DataMember(Name = "uploadable_files", Order = 36)]
        private string InternalUploadableFilesCount { get; set; }
        public int? UploadableFilesCount
        {
            get { return int.TryParse(this.InternalUploadableFilesCount, out int value) ? value : default(int?); }
            set { this.InternalUploadableFilesCount = value.ToString(); }
        }

        /// <summary>
        /// Starts as "1" for products built in code and is read back through
        /// SerializationHelper.ParseBoolean.
        /// </summary>
        [DataMember(Name = "active", Order = 37)]
        private string InternalIsActive { get; set; }
        public bool IsActive
        {
            get { return SerializationHelper.ParseBoolean(this.InternalIsActive); }
            set { this.InternalIsActive = SerializationHelper.BooleanToString(value); }
        }


        [DataMember(Name = "available_for_order", Order = 40)]
        private string InternalIsAvailableForOrder { get; set; }
        public bool IsAvailableForOrder
        {
            get { return SerializationHelper.ParseBoolean(this.InternalIsAvailableForOrder); }
            set { this.InternalIsAvailableForOrder = SerializationHelper.BooleanToString(value); }
        }

        [DataMember(Name = "condition", Order = 42)]
        public ConditionType Condition { get; set; }

        [DataMember(Name = "show_price", Order = 43)]
        private string InternalIsShowPrice { get; set; }
        public bool IsShowPrice
        {
            get { return SerializationHelper.ParseBoolean(this.InternalIsShowPrice); }
            set { this.InternalIsShowPrice = SerializationHelper.BooleanToString(value); }
        }

        /// <summary>
        /// Raw date text as sent by the shop; the typed date properties parse it on demand.
        /// </summary>
        [DataMember(Name = "date_add", Order = 47)]
        private string InternalAdditionDate { get; set; }

        [DataMember(Name = "date_upd", Order = 48)]
        private string InternalUpdateDate { get; set; }

        /// <summary>
        /// The first read parses InternalAdditionDate and caches the result, and later reads return
        /// the cache even if the text changes. Setting replaces only the cache, so date_add in
        /// written XML keeps its old text.
        /// </summary>
        public DateTime AdditionDate
        {
            get
            {
                if (this.additionDate == null)
                {
                    this.additionDate = SerializationHelper.ParseDate(this.InternalAdditionDate);
                }

                return this.additionDate.Value;
            }
            set { this.additionDate = value; }
        }

        /// <summary>
        /// Same parse-once cache as AdditionDate, over the date_upd text.
        /// </summary>
        public DateTime UpdateDate
        {
            get
            {
                if (this.updateDate == null)
                {
                    this.updateDate = SerializationHelper.ParseDate(this.InternalUpdateDate);
                }

                return this.updateDate.Value;
            }
            set { this.updateDate = value; }
        }

        /// <summary>
        /// Localized fields use LocalizedString's own XML handling: one language element is
        /// written, and on read only the first language is kept while the others are skipped.
        /// </summary>
        [DataMember(Name = "meta_description", Order = 49)]
        public LocalizedString MetaDescription { get; set; }

        [DataMember(Name = "meta_keywords", Order = 50)]
        public LocalizedString MetaKeywords { get; set; }

        [DataMember(Name = "meta_title", Order = 51)]
        public LocalizedString MetaTitle { get; set; }

        [DataMember(Name = "link_rewrite", Order = 52)]
        public LocalizedString LinkRewrite { get; set; }

        [DataMember(Name = "name", Order = 53)]
        public LocalizedString Name { get; set; }

        [DataMember(Name = "description", Order = 54)]
        public LocalizedString Description { get; set; }

        [DataMember(Name = "description_short", Order = 55)]
        public LocalizedString ShortDescription { get; set; }

        [DataMember(Name = "available_now", Order = 56)]
        public LocalizedString AvailableNowLabel { get; set; }

        [DataMember(Name = "available_later", Order = 57)]
        public LocalizedString AvailableLaterLabel { get; set; }

        [DataMember(Name = "associations", Order = 58)]
        public Associations Associations { get; set; }

        /// <summary>
        /// Shares Order 58 with associations; on a tie the serializer orders members by name, so
        /// associations is written before product_bundle.
        /// </summary>
        [DataMember(Name = "product_bundle", Order = 58)]
        public Associations QuantityPerPack { get; set; }

        /// <summary>
        /// Shallow copy: LocalizedString and Associations objects are shared with the original, so
        /// changing them through the clone changes the original too, while the cached dates are
        /// copied as values.
        /// </summary>
        public object Clone()
        {
            var clone = (Product)this.MemberwiseClone();
            // Clearing these three makes their EmitDefaultValue false elements drop out when the
            // clone is written, so position, manufacturer name and stock quantity are not sent
            // with it.
            clone.InternalPositionInCategory = null;
            clone.Manufacturer = null;
            clone.InternalAvailableQuantity = null;
            return clone;
        }
    }
}
