/*
 * Groups business contact fields in two levels. The basic level adds company, business address and
 * business phone and fax strings to the inherited mobile, car and radio numbers. The extended
 * level adds assistant, office, department, job title and a second business phone.
 */
namespace FenreTix.Classes.Business {    
public interface MITEBEX_IHasBasicBusinessInfo : MITEBEX_IHasTelephoneInfo
	{
		string BusinessAddressCity { get; set; }
		string BusinessAddressCountry { get; set; }
		string BusinessAddressPostalCode { get; set; }
		string BusinessAddressState { get; set; }
		string BusinessAddressStreet { get; set; }
		string BusinessFaxNumber { get; set; }
		string BusinessTelephoneNumber { get; set; }
		string BusinessCodeNumber { get; set; }
        string CompanyName { get; set; }
        string CompanyFullName { get; set; } 
	}

	public interface MITEBEX_IHasBusinessInfo : MITEBEX_IHasBasicBusinessInfo
	{
		string AssistantName { get; set; }
		string OfficeLocation { get; set; }
		string Business2TelephoneNumber { get; set; }
		string Department { get; set; }
		string JobTitle { get; set; }
	}
}
