/*
 * Maps an address record to and from data contract serialization, using snake_case element names
 * written in the fixed sequence set by each Order value. Every field is a plain get/set property
 * except the deleted flag. That flag travels as an integer through a private member, while callers
 * use a bool view over it.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "address", Namespace = "")]
    public sealed class Address
    {
        [DataMember(Name = "id", Order = 1)]
        public int Id { get; set; }

        [DataMember(Name = "id_customer", Order = 2)]
        public int CustomerId { get; set; }

        [DataMember(Name = "id_manufacturer", Order = 3)]
        public int ManufacturerId { get; set; }

        [DataMember(Name = "id_supplier", Order = 4)]
        public int SupplierId { get; set; }

        [DataMember(Name = "id_warehouse", Order = 5)]
        public int WarehouseId { get; set; }

        [DataMember(Name = "id_country", Order = 6)]
        public int CountryId { get; set; }

        [DataMember(Name = "id_state", Order = 7)]
        public int StateId { get; set; }

        [DataMember(Name = "alias", Order = 8)]
        public string Alias { get; set; }

        [DataMember(Name = "company", Order = 9)]
        public string Company { get; set; }

        [DataMember(Name = "lastname", Order = 10)]
        public string LastName { get; set; }

        [DataMember(Name = "firstname", Order = 11)]
        public string FirstName { get; set; }

        [DataMember(Name = "vat_number", Order = 12)]
        public string VatNumber { get; set; }

        [DataMember(Name = "address1", Order = 13)]
        public string FirstLine { get; set; }

        [DataMember(Name = "address2", Order = 14)]
        public string SecondLine { get; set; }

        [DataMember(Name = "postcode", Order = 15)]
        public string ZipCode { get; set; }

        [DataMember(Name = "city", Order = 16)]
        public string City { get; set; }

        [DataMember(Name = "other", Order = 17)]
        public string Information { get; set; }

        [DataMember(Name = "phone", Order = 18)]
        public string Phone { get; set; }

        [DataMember(Name = "phone_mobile", Order = 19)]
        public string MobilePhone { get; set; }

        [DataMember(Name = "dni", Order = 20)]
        public string DniNumber { get; set; }

        /// <summary>
        /// The serializer reads and writes this private int, since DataMember also applies to
        /// private members. Only 1 counts as deleted: a stored 2, for example, makes IsDeleted
        /// return false.
        /// </summary>
        [DataMember(Name = "deleted", Order = 21)]
        private int InternalIsDeleted { get; set; }
        /// <summary>
        /// IsDeleted has no DataMember, so it is never serialized itself. Setting it writes 1 or 0
        /// into InternalIsDeleted, which then appears in the "deleted" element.
        /// </summary>
        public bool IsDeleted
        {
            get { return this.InternalIsDeleted == 1; }
            set { this.InternalIsDeleted = value ? 1 : 0; }
        }
    }
}
