/*
 * Declares small contact contracts that a type can combine: a holder for a contact object
 * constrained to MITEBEX_IContact, telephone fields, e-mail and web fields, and name parts. Each
 * name part pairs a read/write property with a getter method and a setter method that returns
 * bool.
 */
using System.Net.Mail;

namespace FenreTix.Classes.Business {    
	public interface MITEBEX_IHasContact<T> where T : MITEBEX_IContact
	{
		T Contact { get; set; }
	}

	public interface MITEBEX_IHasTelephoneInfo
	{
		string MobileTelephoneNumber { get; set; }
		string CarTelephoneNumber { get; set; }
		string RadioTelephoneNumber { get; set; }

	}

	public interface MITEBEX_IHasFileAs
	{
		string FileAs { get; set; }
		string GetFileAs();
		bool SetFileAs(string n);
	}

	public interface MITEBEX_IHasFirstName
	{
		string FirstName { get; set; }
		string GetFirstName();
		bool SetFirstName(string n);
	}

	public interface MITEBEX_IHasLastName
	{
		string LastName { get; set; }
		string getLastName();
		bool SetLastName(string n);
	}

	public interface MITEBEX_IHasMiddleName
	{
		string MiddleName { get; set; }
		string GetMiddleName();
		bool SetMiddleName(string n);
	}

	public interface MITEBEX_IHasNickname
	{
		string Nickname { get; set; }
		string GetNickname();
		bool SetNickname(string n);
	}

    public interface MITEBEX_IHasWebInfo
    {
        string Email1Address { get; set; }
        string Email2Address { get; set; }
        string Email3Address { get; set; }
        string WebPage { get; set; }

        /// <summary>
        /// Gives the address as a System.Net.Mail.MailAddress; which of the three e-mail strings
        /// feeds it is left to the implementer.
        /// </summary>
        MailAddress GetMailAddress();
    }
}
