/*
 * Carries an operation's success flag and optional error, renders them as text for a normal or
 * advanced user view, and reports them as diagnostic entries.
 */
using System;
using Due.Sys;

namespace Due.Utils
{
    public class Due_OperationResult: EventArgs, Due_ISuccess, Due_IDiagnosable
    {
        public virtual Boolean Success
        {
            get;
            set;
        }

        public Due_ErrorDescriptor Error
        {
			get;
			set;
		}

		public override string ToString()
		{
			return ToString(Due_UXMode.Advanced);
		}

		/// <summary>
		/// Success wins even when Error is set. Without an Error, Normal mode gets KO and other
		/// modes get the Error text. With an Error, Normal mode shows its short description.
		/// </summary>
		public string ToString(Due_UXMode uxMode )
		{
			if (Success)
				return Due_StringUtils.OK;

			if (Error == null)
			{
				if (uxMode == Due_UXMode.Normal)
					return Due_StringUtils.KO;
				
				return Due_StringUtils.Error;
			}

			if (uxMode == Due_UXMode.Normal)
				return Error.ShortDescription;
			return Error.ToString();

		}

		public virtual Due_DiagnosysDescriptorsList GetDiagnostics()
		{
			Due_DiagnosysDescriptorsList strings = new Due_DiagnosysDescriptorsList();

			// global
			strings.Add(
				new Due_DiagnosysDescriptor(this,
											"Global result",
											string.Empty,
											(Success ? Due_DiagnosysResult.Passed : Due_DiagnosysResult.Failed)
											));

			// The error details entry appears only when an Error object exists.
			if (Error != null)
			{
				strings.Add(
					new Due_DiagnosysDescriptor(this,
												"Error details",
												string.Empty,
												Due_DiagnosysResult.Failed,
												Error.ToString()
												));
			}

			return strings;

		}
	}
}
