/*
 * Event arguments that carry one description string. Both the constructor and the Description
 * setter go through SetDescription, so every value passes through MITEBEX_Utils.SafeCastToString
 * before it is stored.
 */
using System;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Application
{
    public sealed class MITEBEX_ApplicationEventArgs : System.EventArgs, MITEBEX_IHasDescription
    {
        private string description = string.Empty;

        #region Costruttori

        public MITEBEX_ApplicationEventArgs() : base()
        {
        }
        public MITEBEX_ApplicationEventArgs(string d) : base()
        {
            this.Description = d;
        }

        #endregion Costruttori

		#region Interface MITEBEX_IHasDescription
		
		public string Description
		{
			get { return this.GetDescription(); }
			set { this.SetDescription(value); }
		}
		public string GetDescription()
        {
            return this.description;
        }
        public void SetDescription(string n)
        {
			this.description = MITEBEX_Utils.SafeCastToString(n);
		}
		
		#endregion
	}
}
