using System.ComponentModel;
using System; 

namespace FenreTix.Classes.Chronos {    
public interface MITEBEX_IHasActionDate
	{
		/// <summary>

		/// Gets the date of execution

		/// </summary>

		[Browsable(false),Description("The execution date of this action"),Category("Features")]

		DateTime ActionDate {get;set;}
		
	}
}
