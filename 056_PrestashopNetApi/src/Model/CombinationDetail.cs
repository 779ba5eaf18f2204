using System.Runtime.Serialization;
using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// Represents a combination.
    /// </summary>
    [DataContract(Name = "combination", Namespace = "")]
    public sealed class CombinationDetail
    {
        private string internalSalePrice;
        private string internalBuyPrice;
        private string internalEcoTax;
        private string internalWeight;
        public int Count=0;

        public CombinationDetail()
            : base()
        {
            InternalMinimumQuantity = "0";
            InternalEcoTax = "0";
            InternalWeight = "0";
            InternalIsDefault = "0";
            InternalBuyPrice = "0";
            InternalSalePrice = "0";
        }

        #region Public Properties

        /// <summary>
        /// Gets or sets the id.
        /// </summary>
        /// <value>The id.</value>
        [DataMember(Name = "id", Order = 1, EmitDefaultValue = false)]
        public int? Id { get; set; }

        [DataMember(Name = "id_product", Order = 2)]
        public int ProductId { get; set; }

        /// <summary>
        /// Gets or sets the reference.
        /// </summary>
        /// <value>The reference.</value>
        [DataMember(Name = "reference", Order = 3)]
        public string Reference { get; set; }

        /// <summary>
        /// Gets or sets the supplier reference.
        /// </summary>
        /// <value>The supplier reference.</value>
        [DataMember(Name = "supplier_reference", Order = 4)]
        public string SupplierReference { get; set; }

        /// <summary>
        /// Gets or sets the location.
        /// </summary>
        /// <value>The location.</value>
        [DataMember(Name = "location", Order = 5)]
        public string Location { get; set; }

        /// <summary>
        /// Gets or sets the EAN13 barcode.
        /// </summary>
        /// <value>The EAN13 barcode.</value>
        [DataMember(Name = "ean13", Order = 6)]
        public string Ean13 { get; set; }

        /// <summary>
        /// Gets or sets the UPC barcode.
        /// </summary>
        /// <value>The UPC barcode.</value>
        [DataMember(Name = "upc", Order = 7)]
        public string Upc { get; set; }

        /// <summary>
        /// Gets or sets the buy price.
        /// </summary>
        /// <value>The buy price.</value>
        [DataMember(Name = "wholesale_price", Order = 8)]
        private string InternalBuyPrice
        {
            get
            {
                return internalBuyPrice;
            }
            set
            {
                internalBuyPrice = NumberHelper.IsNotANumber(value) ? "0" : value;
            }
        }

        public float? BuyPrice
        {
            get
            {
                return SerializationHelper.TryParseFloat(InternalBuyPrice);
            }
            set
            {
                InternalBuyPrice = SerializationHelper.FloatToString(value);
            }
        }

        /// <summary>
        /// Gets or sets the sale price.
        /// </summary>
        /// <value>The sale price.</value>
        [DataMember(Name = "price", Order = 9)]
        private string InternalSalePrice
        {
            get
            {
                return internalSalePrice;
            }
            set
            {
                float price;
                bool res = float.TryParse(value, out price);
                if (res)
                    internalSalePrice = value;
                else
                    internalSalePrice = "0";
            }
        }

        public double? SalePrice
        {
            get
            {
                return SerializationHelper.TryParseDouble(InternalSalePrice);
            }
            set
            {
                InternalSalePrice = SerializationHelper.DoubleToString(value);
            }
        }

        /// <summary>
        /// Gets or sets the eco tax.
        /// </summary>
        /// <value>The eco tax.</value>
        [DataMember(Name = "ecotax", Order = 10)]
        private string InternalEcoTax
        {
            get
            {
                return internalEcoTax;
            }
            set
            {
                internalEcoTax = NumberHelper.IsNotANumber(value) ? "0" : value;
            }
        }

        public float? EcoTax
        {
            get
            {
                return SerializationHelper.TryParseFloat(InternalEcoTax);
            }
            set
            {
                InternalEcoTax = SerializationHelper.FloatToString(value);
            }
        }
        /// <summary>
        /// Gets or sets the available quantity.
        /// </summary>
        /// <value>The quantity.</value>
        [DataMember(Name = "quantity", Order = 11)]
        private string InternalAvailableQuantity { get; set; }

        public int AvailableQuantity
        {
            get
            {
                return string.IsNullOrEmpty(InternalAvailableQuantity) ? 0 : int.Parse(InternalAvailableQuantity);
            }
            set
            {
                InternalAvailableQuantity = value.ToString();
            }
        }


        /// <summary>
        /// Gets or sets the weight.
        /// </summary>
        /// <value>The weight.</value>
        [DataMember(Name = "weight", Order = 12)]
        private string InternalWeight
        {
            get
            {
                return internalWeight;
            }
            set
            {
                internalWeight = NumberHelper.IsNotANumber(value) ? "0" : value;
            }
        }

        public float? Weight
        {
            get
            {
                return SerializationHelper.TryParseFloat(InternalWeight);
            }
            set
            {
                InternalWeight = SerializationHelper.FloatToString(value);
            }
        }

        /// <summary>
        /// Gets or sets the raw value indicating this is the default value or not.
        /// </summary>
        /// <value>The is default internal.</value>
        [DataMember(Name = "default_on", Order = 13)]
        private string InternalIsDefault { get; set; }

        public bool IsDefault
        {
            get
            {
                return SerializationHelper.ParseBoolean(InternalIsDefault);
            }
            set
            {
                InternalIsDefault = SerializationHelper.BooleanToString(value);
            }
        }

        /// <summary>
        /// Gets or sets the minimum quantity.
        /// </summary>
        /// <value>The minimum quantity.</value>
        [DataMember(Name = "minimal_quantity", Order = 14)]
        private string InternalMinimumQuantity { get; set; }

        public int MinimumQuantity
        {
            get
            {
                var res = int.Parse(InternalMinimumQuantity);
                return res;
            }
            set
            {
                InternalMinimumQuantity = value.ToString();
            }
        }

        /// <summary>
        /// Gets or sets the associations.
        /// </summary>
        /// <value>The associations.</value>
        [DataMember(Name = "associations", Order = 15)]
        public CombinationAssociations Associations { get; set; }

        [IgnoreDataMember]
        public int idProdotto { get; set; }

        [IgnoreDataMember]
        public int idVariante1 { get; set; }

        [IgnoreDataMember]
        public int idVariante2 { get; set; }

        [IgnoreDataMember]
        public int idVariante3 { get; set; }
       

        #endregion
    }
}
