/*
 * Maps a customer and its associated groups and addresses between the shop's XML web service and
 * C# objects. Serialized members keep the wire form, with flags as ints and dates as strings held
 * in private members, while public properties expose bools and DateTime values. Date properties
 * parse their string on first read and cache the result in a nullable field, so a parsed value
 * sticks until a setter replaces it.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using log4net;
using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "associations", Namespace = "")]
	public sealed class CustomerAssociations
	{
		/// <summary>
		/// The constructor starts both lists empty for objects built in code;
		/// DataContractSerializer does not run constructors when it deserializes, so then the lists
		/// hold only what the XML supplied.
		/// </summary>
		public CustomerAssociations()
		{
			Groups = new List<Group>();
			Addresses = new List<Address>();
		}

		[DataMember(Name = "groups", Order = 1)]
		public List<Group> Groups { get; set; }

		[DataMember(Name = "address", Order = 2)]
		public List<Address> Addresses { get; set; }
	}

	[DataContract(Name = "customer", Namespace = "")]
	public sealed class Customer
	{
		/// <summary>
		/// EmitDefaultValue = false means a null Id leaves out the id element entirely when the
		/// customer is written.
		/// </summary>
		[DataMember(Name = "id", Order = 1, EmitDefaultValue = false)]
		public int? Id { get; set; }

		[DataMember(Name = "id_default_group", Order = 2)]
		public int DefaultGroupId { get; set; }

		[DataMember(Name = "newsletter_date_add", Order = 3)]
		private string InternalNewsletterAdditionDate { get; set; }
		private DateTime? newsletterAdditionDate;
		public DateTime? NewsletterAdditionDate
		{
			get
			{
				// The string is parsed only while nothing is cached and the newsletter flag equals
				// 1; with the flag at 0 the getter returns null whatever the string holds, and it
				// checks again on the next read.
				if (!newsletterAdditionDate.HasValue && InternalIsNewsletterSubscribed == 1)
				{
					newsletterAdditionDate = InternalNewsletterAdditionDate.ParseDate();
				}

				return newsletterAdditionDate;
			}

			set { newsletterAdditionDate = value; }
		}

		[DataMember(Name = "ip_registration_newsletter", Order = 4)]
		public string NewsletterRegistrationIp { get; set; }

		[DataMember(Name = "last_passwd_gen", Order = 5)]
		private string InternalLastPasswordGenerationDate { get; set; }
		private DateTime? lastPasswordGenerationDate;
		public DateTime? LastPasswordGenerationDate
		{
			get
			{
				// A null or empty string leaves the value null without calling the parser; once a
				// date is parsed it is cached and the string is not read again.
				if (!lastPasswordGenerationDate.HasValue && !string.IsNullOrEmpty(InternalLastPasswordGenerationDate))
				{
					lastPasswordGenerationDate = InternalLastPasswordGenerationDate.ParseDate();
				}

				return lastPasswordGenerationDate;
			}

			set { lastPasswordGenerationDate = value; }
		}

		[DataMember(Name = "secure_key", Order = 6)]
		private string SecureKey { get; set; }

		[DataMember(Name = "deleted", Order = 7)]
		private int InternalIsDeleted { get; set; }
		public bool IsDeleted
		{
			get { return InternalIsDeleted == 1; }
			set { InternalIsDeleted = value ? 1 : 0; }
		}

		[DataMember(Name = "passwd", Order = 8)]
		public string Password { get; set; }

		[DataMember(Name = "lastname", Order = 9)]
		public string LastName { get; set; }

		[DataMember(Name = "firstname", Order = 10)]
		public string FirstName { get; set; }

		[DataMember(Name = "email", Order = 11)]
		public string Email { get; set; }

		[DataMember(Name = "id_gender", Order = 12)]
		public int GenderId { get; set; }

		[DataMember(Name = "birthday", Order = 13)]
		private string InternalBirthday { get; set; }

		private bool isBirthdayParseable = true;
		private DateTime? birthday;
		public DateTime? Birthday
		{
			get
			{
				if (!birthday.HasValue)
				{
					// The parse is retried on every read while the cache stays null, so a string
					// that yields no date is parsed again on each access.
					birthday = InternalBirthday.TryParseBirthdayDate();
				}

				return birthday;
			}

			set
			{
				birthday = value;

				// A non-null value is also written back to the serialized string, so a birthday
				// set in code goes out with the customer; setting null clears only the cache, so
				// the next read parses the stored string again.
				if (value != null)
				{
					InternalBirthday = birthday.Value.BirthdayToString();
				}
			}
		}

		[DataMember(Name = "newsletter", Order = 14)]
		private int InternalIsNewsletterSubscribed { get; set; }
		public bool IsNewsletterSubscribed
		{
			get { return InternalIsNewsletterSubscribed == 1; }
			set { InternalIsNewsletterSubscribed = value ? 1 : 0; }
		}

		[DataMember(Name = "optin", Order = 15)]
		private int InternalIsOptinSubscribed { get; set; }
		public bool IsOptinSubscribed
		{
			get { return InternalIsOptinSubscribed == 1; }
			set { InternalIsOptinSubscribed = value ? 1 : 0; }
		}

		[DataMember(Name = "website", Order = 16)]
		public string Website { get; set; }

		[DataMember(Name = "company", Order = 17)]
		public string Company { get; set; }

		[DataMember(Name = "siret", Order = 18)]
		public string Siret { get; set; }

		[DataMember(Name = "ape", Order = 19)]
		public string Ape { get; set; }

		[DataMember(Name = "outstanding_allow_amount", Order = 20)]
		public float OutstandingAmountAllowed { get; set; }

		[DataMember(Name = "show_public_prices", Order = 21)]
		private int InternalIsShowPublicPrices { get; set; }
		public bool IsShowPublicPrices
		{
			get { return InternalIsShowPublicPrices == 1; }
			set { InternalIsShowPublicPrices = value ? 1 : 0; }
		}

		[DataMember(Name = "id_risk", Order = 22)]
		public int RiskId { get; set; }

		[DataMember(Name = "max_payment_days", Order = 23)]
		public int MaximumPaymentDays { get; set; }

		[DataMember(Name = "active", Order = 24)]
		private int InternalIsActive { get; set; }
		public bool IsActive
		{
			get { return InternalIsActive == 1; }
			set { InternalIsActive = value ? 1 : 0; }
		}

		[DataMember(Name = "note", Order = 25)]
		public string Note { get; set; }

		[DataMember(Name = "is_guest", Order = 26)]
		private int InternalIsGuest { get; set; }
		public bool IsGuest
		{
			get { return InternalIsGuest == 1; }
			set { InternalIsGuest = value ? 1 : 0; }
		}

		[DataMember(Name = "id_shop", Order = 27)]
		public int ShopId { get; set; }

		[DataMember(Name = "id_shop_group", Order = 28)]
		public int ShopGroupId { get; set; }

		[DataMember(Name = "date_add", Order = 29)]
		private string InternalAdditionDate { get; set; }

		[DataMember(Name = "date_upd", Order = 30)]
		private string InternalUpdateDate { get; set; }

		/// <summary>
		/// Not a DataMember, so it never appears in the XML; the empty-string start comes from a
		/// field initializer, which DataContractSerializer skips on deserialization, leaving null.
		/// </summary>
		public string WebUsername { 
			get{ return webUsername;}
			set{ webUsername = value; } 
		}

		private string webUsername = "";

		private DateTime? additionDate;
		public DateTime AdditionDate
		{
			get
			{
				// The return below reads additionDate.Value, so if parsing leaves the cache null,
				// reading the property throws InvalidOperationException.
				if (!additionDate.HasValue)
				{
					additionDate = InternalAdditionDate.ParseDate();
				}

				return additionDate.Value;
			}

			set { additionDate = value; }
		}

		private DateTime? updateDate;
		public DateTime UpdateDate
		{
			get
			{
				if (!updateDate.HasValue)
				{
					updateDate = InternalUpdateDate.ParseDate();
				}

				return updateDate.Value;
			}

			set { updateDate = value; }
		}

		/// <summary>
		/// Holds the nested groups and addresses; after deserialization it stays null when the XML
		/// has no associations element.
		/// </summary>
		[DataMember(Name = "associations", Order = 31)]
		public CustomerAssociations Associations { get; set; }
	}
}
