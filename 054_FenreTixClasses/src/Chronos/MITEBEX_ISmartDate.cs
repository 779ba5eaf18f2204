/*
 * A resettable date that can be read and written as a DateTime or as ticks, with a read-only
 * string form and bool-returning setters.
 */
using System;

using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Chronos {    
public interface MITEBEX_ISmartDate : MITEBEX_IResettable
    {
		DateTime Date { get; set; }
		string DateString { get;  }
		long DateTicks { get; set; }
		DateTime getDate();
		long getDateTicks();
		bool setDate(DateTime n);
		bool setDate(long n);
    }
}
