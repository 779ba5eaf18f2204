/*
 * Splits start-date access into a read side and a write side. Reads give a DateTime, a string or
 * ticks; writes accept ticks or a DateTime.
 */
using System;

namespace FenreTix.Classes.Chronos {    
public interface MITEBEX_IHasStartDate_Get
	{
		DateTime StartDate { get; }
		string StartDateString { get;  }
		long StartDateTicks { get;  }
		DateTime getStartDate();
		long getStartDateTicks();
	}

	public interface MITEBEX_IHasStartDate_Set
    {
		bool setStartDate(long ticks);
		bool setStartDate(DateTime n);
	}
}
