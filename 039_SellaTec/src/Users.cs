/*
 * Defines a user record as plain settable properties and two COM-visible dual interfaces. The
 * first sends a notification either to everyone or to one user at a given DateTime and returns a
 * ResultNotification. The second describes such a result as a message, a salt and a success flag.
 * The Guid and DispId attributes fix the identities COM clients bind to, so changing them breaks
 * existing callers.
 */
using System;
using System.Runtime.InteropServices;

namespace SellaTec
{
  public  class Users
    {

        public string fiscalCode { get; set; }
        public bool isActive { get; set; }
        /// <summary>
        /// Timestamps, like birthDate, are kept as strings, so no date parsing or validation
        /// happens here.
        /// </summary>
        public string updated { get; set; }
        public string created { get; set; }
        public int id { get; set; }
        public string group { get; set; }
        public string name { get; set; }
        public string lastname { get; set; }
        public string email { get; set; }
        public string phoneNumber { get; set; }
        public string password { get; set; }
        public string mobileToken {get;set;}
        public string sex {get;set;}
        public string city {get;set;}
        public string birthDate {get;set;}
        public string companyName {get;set;}
        public string socialReason {get;set;}
        public string companyRole {get;set;}
        public string faxNumber {get;set;}
        public string mobileNumber {get;set;}
        public string vat {get;set;}
        public string address {get;set;}
        public string province {get;set;}
        public string zip {get;set;}
        public string type {get;set;}
        public string asl {get;set;}
        public string sideEffects {get;set;}
        public string seriousness {get;set;}
        public string doctor {get;set;}
        public string multipleGroupType {get;set;}
        /// <summary>
        /// isFacebook is a string rather than a bool like isActive, so any text is accepted.
        /// </summary>
        public string isFacebook {get;set;}
        public string fbAccessToken {get;set;}
        public string fbId {get;set;}
        public string fbRangeAge {get;set;}
        public string fbPicture {get;set;}

    }


    [Guid("3A5CAB41-D9E9-6BA2-984D-FAE7A6074BD8")]
    [ComVisible(true)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IFactoryNotification
    {
        [DispId(1)]
        ResultNotification sendGlobalBatchNotification(string Message, DateTime data);
        /// <summary>
        /// Unlike the global variant, this takes one extra string naming the single recipient.
        /// </summary>
        [DispId(2)]
        ResultNotification sendUserBatchNotification(string Message, DateTime data, string userId_Email);
        string Slug { get; set; }

        string Salt { get; set; }
    }

    [Guid("3A5CAB41-D2C2-6BA2-984D-FAE7A5151BD8")]
    [ComVisible(true)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IResultNotification
    {
        /// <summary>
        /// Late-bound clients call these members by DispIds 1 to 3, so keep the numbers stable even
        /// if members are reordered.
        /// </summary>
        [DispId(1)]
        string message { get; set; }

        [DispId(2)]
        string salt { get; set; }

        [DispId(3)]
        bool success { get; set; }

    }
}
