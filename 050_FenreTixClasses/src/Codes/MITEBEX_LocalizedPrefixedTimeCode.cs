/*
 * Keeps a time-bound, prefixed code whose text is the culture name, a dot and the base value, such
 * as "en-US.42". Reading goes through GetValueFromInternalState, which puts the stored culture in
 * front of the base value. Writing goes through SetValue, which splits the text at the dot, stores
 * the culture and hands the rest to the base class. The culture field is shared by both paths, so
 * the Culture setter stores the new culture before it calls EnsureAndGetValue(true).
 */
using System;
using System.Runtime.Serialization;
using System.Security.Permissions;
using System.Web;

using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Codes;
using System.Globalization;

/// @file
/// @brief   Contains the definition of the generic base class MITEBEX_LocalizedPrefixedTimeCode.
namespace FenreTix.Classes.Codes
{
	/// @brief   This abstract base class defines common methods and members for all kinds of codes
	///          that are related with a culture, but not to a specific one. However, the generic
	///          prefix and time related members must be defined by the MITEBEX_PrefixedTimeCode base class.
	///          Thus, codes are existant for a specific period in time and are related to a certain
	///          culture. A code can contain a value that precedes the actual code-value.\n
	///          MITEBEX_LocalizedPrefixedTimeCode implements common methods and members, such as as common
	///          ToString() method or the Value property that every other code must implment, too.\n
	///          For further details see also the introductory guide under
	///          @ref NCP_def_f_generic_codes and please read about the UML class diagram in detail,
	///          too.
	[Serializable()]
	public abstract class MITEBEX_LocalizedPrefixedTimeCode : MITEBEX_PrefixedTimeCode, MITEBEX_ILocalizedPrefixedTimeCode
	{
		#region members ////////////////////////////////////////////////////////////////////////
		/// @brief   The character, which is added between the culture and the value itself.
		///          @n There is no default value.
		public const char CULTURE_CONCATENATION_CHAR = '.';
		/// <summary>
		/// Each new instance starts with the thread's current culture at construction time, until
		/// the Culture setter or SetValue replaces it.
		/// </summary>
		private CultureInfo _culture = CultureInfo.CurrentCulture;

		#endregion (members)

		#region construction ////////////////////////////////////////////////////////////////////////
		/// @brief   Constructor that is used by derived classes.
		protected MITEBEX_LocalizedPrefixedTimeCode()
		{ }
		/// @brief   Constructor that takes the source for the value as one (complete) code.
		public MITEBEX_LocalizedPrefixedTimeCode(MITEBEX_ICode c)
			: base(c)
		{ }
		/// @brief   Constructor that takes the source for the value as string.
		protected MITEBEX_LocalizedPrefixedTimeCode(string val)
			: base(val)
		{ }
		/// @brief   Constructor that takes the source for the value as DateTime.
		protected MITEBEX_LocalizedPrefixedTimeCode(DateTime val)
			: base(val)
		{ }
		/// @brief   Ensures that there is information for serializing the instance identically.
		///
		/// @param [in,out]   info   The serialization informations.
		/// @param [in,out]   context   The serialization context.
		protected MITEBEX_LocalizedPrefixedTimeCode(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }
		#endregion (construction)

		#region properties ////////////////////////////////////////////////////////////////////////
		/// @brief   Gets or sets the culture to which this instance relates.
		///          NOTE: SETTER CHANGES NOT ONLY THE CULTURE, BUT ADDITIONALLY THE VALUE.
		/// @n There is no default value.
		///
		/// @exception FenreTix.Classes.Utils.MITEBEX_ArgumentNullException  Thrown if a value to
		///            set is a null-reference.
		public CultureInfo Culture
		{
			get { return _culture; }
			set
			{
				// Rejecting null here keeps _culture non-null, which GetValueFromInternalState
				// relies on when it reads _culture.Name.
				if (value == null)
				{
					throw new MITEBEX_ArgumentNullException(1267L, "value", "Cannot set a null culture");
				}
				// The culture is assigned directly rather than through SetValue, so the base value
				// part is left as it was and only the culture prefix changes.
				_culture = value;
				// After changing the culture, the value must be brought up-to-date, because this class
				// manages the combination of culture- and value-part.
				EnsureAndGetValue(true);
			}
		}
		/// @brief   Gets the value combined from the culture name and the base value.
		///
		/// @return   The combined value.
		protected override string GetValueFromInternalState()
		{
			// The result is the culture name, the dot, then the base value; for culture "de-DE"
			// and base value "123" this gives "de-DE.123".
			return _culture.Name + CULTURE_CONCATENATION_CHAR + base.GetValueFromInternalState();
		}
		/// @brief   Sets the value.
		///          @n There is no default value.
		///
		/// @param   value   The value, which is to set. Must not be a null-reference.\n
		///                  Must be known culture and normalizable number and must not contain the
		///                  separation char, which separates culture from value, more than once.
		///          @exception FenreTix.Classes.Utils.MITEBEX_ArgumentNullException  Thrown if a code to
		///                     set is a null-reference.\n
		///          @exception FenreTix.Classes.Utils.MITEBEX_ArgumentException
		///                     Thrown if a code to set doesn't contain exactly two tokens.
		protected override void SetValue(string value)
		{
			if (value == null)
			{
				throw new MITEBEX_ArgumentNullException(1265L, "value", "Cannot set the value of " + GetType() + ", because the given code is null");
			}
			// The text is split at every dot, so "de-DE.123" gives the two tokens "de-DE" and
			// "123".
			string[] tokens = value.Split(new char[] { CULTURE_CONCATENATION_CHAR });

			// Exactly one dot is required: "123" yields one token and "de-DE.1.5" yields three,
			// and both are rejected.
			if ((tokens == null) || (tokens.Length != 2))
			{
				throw new MITEBEX_ArgumentException(1266L, "Cannot set the value of " + GetType() + ", because the given code (" + value + ") has not valid tokens", "value");
			}
			// CreateSpecificCulture maps a neutral name to a specific culture, so a code set as
			// "de.123" may later be read back with a different culture prefix. An unknown culture
			// name makes this call throw.
			_culture = System.Globalization.CultureInfo.CreateSpecificCulture(tokens[0]);
			// Only the part after the dot reaches the base class, which does its own checks on it.
			base.SetValue(tokens[1]);
		}
		#endregion (properties)
	}
}
