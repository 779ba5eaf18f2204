/*
 * Declares two contracts and no behaviour. One is an action record that gets an author code, an
 * action date and XML round-tripping from its base interfaces. The other is a person or company
 * contact that joins naming, code, persistence, enablement and authorization capabilities with a
 * flat set of vCard-like properties. Every member is abstract, so the implementing class decides
 * how values are validated, stored or derived. Any member added here must also be added to every
 * implementer.
 */
using System;
using System.Collections.Generic;
using System.Web.Security;
using FenreTix.Classes.Chronos;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Geo;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Security;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Business
{
    /// <summary>
    /// This interface represents the action executed on a MITEBEX_IContact instance.
    /// It is used to track down all the history of changes that happened to any MITEBEX_IContact
    /// instance, without the hoop jumping operating on database data.
    /// </summary>
    public interface MITEBEX_IActionDescriptor:
        MITEBEX_IXmlSerializableDeserializable, MITEBEX_IHasActionDate
    {
        /// <summary>
        /// Returns a constant string representing an unknown
        /// author code.
        /// </summary>
        String UnknownAuthorCodeString { get; }

        /// <summary>
        /// Returns true when AuthorCodeString is neither null
        /// nor has UnknownAuthorCodeString as value.
        /// </summary>
        bool HasKnownAuthor { get; }

        /// <summary>
        /// Author (the MITEBEX_Contact Code) of this action.
        /// It may be outdated, when the MITEBEX_Contact is handled by an MITEBEX_ContactService instance.
        /// </summary>
        [System.ComponentModel.Description("The author that executed this action")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.Category("Features")]
        String AuthorCodeString { get; set; }
    }

    /// <summary>
    /// Used to describe any person in a standard way; usually based on standards such as vCards v3.0
    /// </summary>
    public interface MITEBEX_IContact :
        MITEBEX_IHasFirstName, MITEBEX_IHasShortDescription, 
        MITEBEX_IHasShortDescription_Get, MITEBEX_IHasMiddleName, 
        MITEBEX_IHasLastName, MITEBEX_IHasFileAs, MITEBEX_IHasWebInfo,
        MITEBEX_IHasNickname, MITEBEX_IHasFriendlyDescription, 
        MITEBEX_IHasBasicBusinessInfo, MITEBEX_IHasTelephoneInfo, 
        MITEBEX_IEnable, MITEBEX_IHasExtendedProperties,
        MITEBEX_IHasCode<MITEBEX_ICode>, MITEBEX_IHasCodeString,
        MITEBEX_IDataSourceSerializable,
        MITEBEX_IDataSourceDeserializable, MITEBEX_IDataSourceDeletable, 
        MITEBEX_Initialize<MITEBEX_ICode>, MITEBEX_ISave, MITEBEX_IDelete,
        MITEBEX_IdentityAuthorizationDrivenObject
    {
        #region MITEBEX_IContact Members

        /// <summary>
        /// Exposed as a settable mutable List, so callers can either replace it or change the
        /// instance the getter returns; the contract does not say whether such in-place changes
        /// reach storage.
        /// </summary>
        List<String> Bookmarks { get; set; }
        /// <summary>
        /// Each Is...Public flag below covers one group of fields (anagraphic, business, contacts,
        /// home, other address, studies, birth, misc); the interface only stores the flags and
        /// hides nothing itself.
        /// </summary>
        bool IsInternal { get; set; }
        bool IsMiscInfoPublic { get; set; }
        bool IsAnagraphicInfoPublic { get; set; }
        bool IsBusinessInfoPublic { get; set; }
        bool IsContactsInfoPublic { get; set; }
        int BusinessOfficerRank { get; set; }
        string InternalTechnicReferralEmail { get; set; }
        String GoogleMapsUID { get; set; }
        String GoogleMapsMapUrl { get; set; }
        String GoogleMapsMapDetailsUrl { get; set; }
        bool IsHomeInfoPublic { get; set; }
        string Home2TelephoneNumber { get; set; }
        string HomeAddressCity { get; set; }
        string HomeAddressCountry { get; set; }
        string HomeAddressPostalCode { get; set; }
        string HomeAddressState { get; set; }
        string HomeAddressStreet { get; set; }
        string HomeFaxNumber { get; set; }
        string HomeTelephoneNumber { get; set; }
        /// <summary>
        /// These two descriptions are get-only, so they cannot be assigned through the interface;
        /// any composition from other fields happens in the implementer.
        /// </summary>
        string ShortPersonDescription { get; }
        string FullPersonDescription { get; }
        bool IsOtherAddressInfoPublic { get; set; }
        string OtherNotes { get; set; }
        string OtherTitle { get; set; }
        string OtherFirstName { get; set; }
        string OtherMiddleName { get; set; }
        string OtherLastName { get; set; }
        string OtherAddressCity { get; set; }
        string OtherAddressCountry { get; set; }
        string OtherAddressPostalCode { get; set; }
        string OtherAddressState { get; set; }
        string OtherAddressStreet { get; set; }
        MITEBEX_IGeoLocation GeoLocation { get; set; }
        string FiscalCode { get; set; }
        string Body { get; set; }

        // NOTE: split individual categories with semi-colon
        string Categories { get; set; }
        /// <summary>
        /// The interface does not fix whether this list is rebuilt from Categories on each call or
        /// how blank segments are treated, so callers should not assume that edits to the returned
        /// list change Categories.
        /// </summary>
        List<string> GetCategoriesList();
        string PagerNumber { get; set; }
        string Suffix { get; set; }
        string Title { get; set; }


        // Extra fields
        string ICQNumber { get; set; }
        string SkypeNameOrNumber { get; set; }
        string MSN { get; set; }
        string GravatarEmailAddress { get; set; }
        string GoogleAnalyticsUID { get; set; }
        string Spouse { get; set; }
        string Children { get; set; }

        string LiveMessengerEncodedUID { get; set; }
        string LinkedInUID { get; set; }

        bool IsCompany { get; set; }
        bool NewsLetterAuthorization { get; set; }
        bool IsPublic { get; set; }
        bool IsStudiesInfoPublic { get; set; }
        /// <summary>
        /// Studies use four fixed numbered slots, not a collection, so a fifth slot means changing
        /// this interface and every implementer. StudyYear is a non-nullable int, so an empty slot
        /// can only be told apart by a value the implementer chooses, such as 0.
        /// </summary>
        int StudyYear1 { get; set; }
        string StudySchool1 { get; set; }
        string StudyMark1 { get; set; }
        string StudyTitle1 { get; set; }
        int StudyYear2 { get; set; }
        string StudySchool2 { get; set; }
        string StudyMark2 { get; set; }
        string StudyTitle2 { get; set; }
        int StudyYear3 { get; set; }
        string StudySchool3 { get; set; }
        string StudyMark3 { get; set; }
        string StudyTitle3 { get; set; }
        int StudyYear4 { get; set; }
        string StudySchool4 { get; set; }
        string StudyMark4 { get; set; }
        string StudyTitle4 { get; set; }
        String StudyOtherInfo { get; set; }

        bool IsBirthInfoPublic { get; set; }
        String BirthAddressCountry { get; set; }
        String BirthAddressCity { get; set; }
        String BirthAddressState { get; set; }
        String BirthAddressStreet { get; set; }
        String BirthAddressPostalCode { get; set; }
        /// <summary>
        /// DateTime is a value type, so an unknown birth date cannot be null; left unset, it reads
        /// as default(DateTime), which is DateTime.MinValue.
        /// </summary>
        DateTime BirthDate { get; set; }
        String BankAccount { get; set; }
        string PricesListCode { get; set; }
        /// <summary>
        /// Discount has no unit or range here, and DiscountType is a free string beside it, so
        /// whether 10 means a percentage or an amount is decided by the code that reads both.
        /// </summary>
        double Discount { get; set; }
        String DiscountType { get; set; }

        #endregion
    }
}
