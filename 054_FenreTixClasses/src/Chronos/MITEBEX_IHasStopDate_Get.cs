/*
 * Splits stop-date access into a read side and a write side. Reads give a DateTime, a string or
 * ticks; writes accept ticks or a DateTime.
 */
using System;

namespace FenreTix.Classes.Chronos {    
public interface MITEBEX_IHasStopDate_Get
	{
		DateTime StopDate { get; }
		string StopDateString { get;  }
		long StopDateTicks { get;  }
		DateTime getStopDate();
		long getStopDateTicks();
	}

	public interface MITEBEX_IHasStopDate_Set
	{
		bool setStopDate(long ticks);
		bool setStopDate(DateTime n);
	}
}
