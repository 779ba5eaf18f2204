/*
 * Adds a UserID string to the boxed web control base and carries it across postbacks in a two-slot
 * view-state array, with the base state first.
 */
using System.ComponentModel;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Controls
{
	public abstract class MITEBEX_UserIDDrivenBoxedWebControl : MITEBEX_BaseBoxedWebControl, MITEBEX_IHasUserID
	{
		private string _userID = string.Empty; 

		#region MITEBEX_IHasUserID Members

		[System.ComponentModel.Bindable(true)]
		[System.ComponentModel.Browsable(true)]
		[System.ComponentModel.Category("Misc")]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.Localizable(true)]
		public string UserID
		{
			get { return _userID; }
			set { _userID = MITEBEX_Utils.SafeCastToString(value); }
		}

		#endregion
		#region ViewState Mgmt
		protected override object SaveViewState()
		{
			// Slot 0 holds the base state and slot 1 holds the user ID. LoadViewState reads them
			// at the same indexes, so any added field must take the same position in both methods.
			object[] o = new object[1 + 1] { 
				base.SaveViewState(), 
				_userID 
			};
			return o;
		}
		protected override void LoadViewState(object savedState)
		{
			object[] o = (object[])savedState;
			int index = 0;
			base.LoadViewState(o[index++]);
			_userID = (string)o[index++];
		}
		#endregion
	}
}
