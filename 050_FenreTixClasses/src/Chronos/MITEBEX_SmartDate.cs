/*
 * Holds a point in time as a raw tick count, with a write lock fixed at construction. Each
 * constructor calls Reset first, so the ticks start at the current time. It then applies any given
 * value and only afterwards stores ebm, so the initial value takes effect even when ebm is false.
 * From then on, both setDate overloads return false on a locked instance and leave the ticks
 * unchanged. The Date and DateTicks setters drop that result, so assigning to them is silently
 * ignored. Reset does not check the flag.
 */
using System;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Chronos
{
	/// <summary>
	/// Description of MITEBEX_SmartDate.
	/// </summary>
	public class MITEBEX_SmartDate : MITEBEX_ISmartDate
	{
		/// <summary>
		/// DO NOT TOUCH, THIS IS THE DATE
		/// </summary>
		protected long dateTicks;
		
		private bool editableBySetMethods = true;
		
		
		public MITEBEX_SmartDate(Boolean ebm)
		{
			this.Reset();
			this.editableBySetMethods = ebm;
		}
		
		public MITEBEX_SmartDate(Boolean ebm, long t)
		{
			this.Reset();
			this.setDate(t);
			this.editableBySetMethods = ebm;
		}
		
		public MITEBEX_SmartDate(Boolean ebm, DateTime d)
		{
			this.Reset();
			this.setDate(d);
			this.editableBySetMethods = ebm;
		}
		
		public DateTime Date
		{
			get { return this.getDate();}
			set { this.setDate(value);}
		}

		public String DateString
		{
			get { return this.Date.ToString();}
		}
		
		public long DateTicks
		{
			get { return this.getDateTicks();}
			set { this.setDate(value);}
		}
	
		
		#region MITEBEX_ISmartDate Members

		public DateTime getDate()
		{
			return new DateTime(dateTicks);
		}

		public long getDateTicks()
		{
			return dateTicks;
		}

		public bool setDate(long n)
		{
			if (!this.editableBySetMethods) return false;
			this.dateTicks = MITEBEX_Utils.SafeCastToLong(n, DateTime.Now.Ticks);
			return true;
		}

		public bool setDate(DateTime n)
		{
			if (!this.editableBySetMethods) return false;
			this.dateTicks = n.Ticks;
			return true;
		}

		#endregion

		#region MITEBEX_IResettable Members

		public virtual void Reset()
		{
			this.dateTicks = DateTime.Now.Ticks;
		}

		#endregion
	}
}
