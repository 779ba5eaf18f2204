/*
 * An abstract code whose value reads "Prefix_ticks": a prefix supplied by the subclass, '_', and
 * the DateTimeToken's ticks zero-padded to 19 digits. The DateTime is the real state, and the text
 * is cached in _lazyValue. The cache is rebuilt each time the token is set or a value string is
 * parsed. Assigning Value calls SetValue, which uses CheckAndGetTokens to check prefix, digits and
 * length before taking the ticks. Equality compares the value strings, and CompareTo(object)
 * orders by date.
 */
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;

namespace FenreTix.Classes.Codes {
	[Serializable]
	public abstract class MITEBEX_PrefixedTimeCode : MITEBEX_StringCode, MITEBEX_IPrefixedTimeCode {
		#region common constants

		public const char CONCATENATION_CHAR = '_';
		/// <summary>
		/// 19 digits fit DateTime.MaxValue.Ticks. Fixed-length padding keeps text order equal to
		/// time order for codes with the same prefix.
		/// </summary>
		public const byte DATE_TIME_TICKS_LENGTH = 19;

		#endregion

		#region protected internal fields

		private const string _codeValueTagName = "codeValue";

		private DateTime _dateTimeToken;

		#endregion

		#region prefix

		public abstract string Prefix { get; }

		#endregion

		#region DateTimeToken (_date)

		public DateTime DateTimeToken {
			get {
				return _dateTimeToken;
			}
			set {
				_dateTimeToken = value;
				// Forcing regeneration keeps the cached string in step with the new token.
				this.EnsureAndGetValue(true);
			}
		}

		public string DateTimeTokenString {
			get {
				// Example: ticks 637000000000000000 (18 digits) become "0637000000000000000".
				return _dateTimeToken.Ticks.ToString().PadLeft(DATE_TIME_TICKS_LENGTH, '0');
			}
		}

		#endregion

		#region creation and initialization

		protected MITEBEX_PrefixedTimeCode (MITEBEX_ICode c) {
			// Parses the other code's Value, so that value must match this subclass's prefix and
			// format.
			this.Value = c.Value;
		}

		protected MITEBEX_PrefixedTimeCode () {
			// The value is left null so the first read of Value builds it from the fresh token.
			_dateTimeToken = MITEBEX_Utils.GetNewUniqueDateTime();
			_lazyValue = null;
		}

		protected MITEBEX_PrefixedTimeCode (string val) {
			this.Value = val;
		}

		protected MITEBEX_PrefixedTimeCode (DateTime val) {
			// Goes through the setter, which reads the abstract Prefix during construction. Prefix
			// must therefore not depend on state that the subclass constructor sets afterwards.
			this.DateTimeToken = val;
		}

		protected MITEBEX_PrefixedTimeCode (SerializationInfo info, StreamingContext context)
			: base(info, context) { }

		public MITEBEX_IBackupCode GetBackupCodeForToken (string token) {
			return new MITEBEX_BackupCode(this, token);
		}

		#endregion

		#region internal mechanism

		/// <summary>
		/// Regenerates when nothing is cached yet or when the caller forces it; otherwise it
		/// returns the cached string.
		/// </summary>
		protected override string EnsureAndGetValue (bool forceRegeneration) {
			if(_lazyValue == null || forceRegeneration) {
				_lazyValue = GetValueFromInternalState();
			}
			return _lazyValue;
		}

		protected virtual string GetValueFromInternalState () {
			return GetValueFromComponents(this.DateTimeTokenString);
		}

		/// <summary>
		/// Example: prefix "INV" and "0637000000000000000" give "INV_0637000000000000000".
		/// </summary>
		public virtual string GetValueFromComponents (string dateTimeTokenString) {
			return this.Prefix + CONCATENATION_CHAR + dateTimeTokenString;
		}

		protected override void SetValue (string value) {
			if(value == null) {
				throw new MITEBEX_ArgumentNullException(1211, "value", "Cannot set the value of " + this.GetType() + ", because the given code is null");
			}
			var tokens = CheckAndGetTokens(value);
			// The ticks text is already checked, but new DateTime still throws
			// ArgumentOutOfRangeException for ticks beyond DateTime's range.
			_dateTimeToken = new DateTime(long.Parse(tokens[1]));
			this.EnsureAndGetValue(true);
		}

		/// <summary>
		/// The value must split into exactly two parts, so a prefix containing '_' can never pass.
		/// Example: "INV_0637000000000000000" gives ["INV", "0637000000000000000"], while
		/// "A_B_0637000000000000000" gives three parts and fails with 1212.
		/// </summary>
		private string[] CheckAndGetTokens (string value) {
			var tokens = value.Split(CONCATENATION_CHAR);
			if(tokens == null || tokens.Length != 2) {
				throw new MITEBEX_ArgumentException(1212, "Cannot set the value of " + this.GetType() + ", because the given code (" + value + ") has not valid tokens", "value");
			}
			if(tokens[0] != this.Prefix) {
				throw new MITEBEX_ArgumentException(1213, "Cannot set the value of " + this.GetType() + ", because the given code (" + value + ") has an invalid prefix. The prefix must be '" + this.Prefix + "'", "value");
			}
			if(!MITEBEX_Utils.IsPositiveLong(tokens[1])) {
				throw new MITEBEX_ArgumentException(1214, "Cannot set the value of " + this.GetType() + ", because the given code (" + value + ") has a non-positive long number after the prefix", "value");
			}
			if(tokens[1].Length != DATE_TIME_TICKS_LENGTH) {
				throw new MITEBEX_ArgumentException(1216, "Cannot set the value of " + this.GetType() + ", because the given code (" + value + ") has a date/time token with length (" + tokens[1].Length + ") different from the expected (" + DATE_TIME_TICKS_LENGTH + ")", "value");
			}
			return tokens;
		}

		/// <summary>
		/// Lenient: no checks on prefix or length, and with more than two parts it returns only the
		/// second. Null, or text without '_', gives defaultValue.
		/// </summary>
		public static string GetDateToken (string value, string defaultValue) {
			if(value == null) {
				return defaultValue;
			}
			var tokens = value.Split(CONCATENATION_CHAR);
			if(tokens == null || tokens.Length < 2) {
				return defaultValue;
			}
			return tokens[1];
		}

		/// <summary>
		/// Falls back to defaultValue when the token is missing or not a long. Negative or
		/// out-of-range ticks still make the DateTime constructor throw.
		/// </summary>
		public static DateTime? GetDate (string value, DateTime? defaultValue) {
			string strDate = GetDateToken(value, null);
			if(strDate == null) {
				return defaultValue;
			}
			long val;
			if(!long.TryParse(strDate, out val)) {
				return defaultValue;
			}
			return new DateTime(val);
		}

		#endregion

		#region MITEBEX_IValidable implementation

		/// <summary>
		/// Type.GetConstructor finds only public constructors. If the concrete type has no public
		/// string constructor, ci is null, and the resulting exception is caught, so the answer is
		/// false.
		/// </summary>
		public new virtual bool IsValueValid (string val) {
			try {
				// try the conversion to this instance class. This function will launch an exception if val if treated as an incompatible value for object creation
				var ci = this.GetType().GetConstructor(new[] { typeof(string) });
				ci.Invoke(new object[] { val });
			} catch {
				return false;
			}
			return true;
		}

		#endregion

		#region static equality operators

		/// <summary>
		/// Needs a public DateTime constructor on the concrete type; the copy has the same token
		/// and therefore the same value text.
		/// </summary>
		public new virtual object Clone () {
			var ci = this.GetType().GetConstructor(new[] { typeof(DateTime) });
			return ci.Invoke(new object[] { _dateTimeToken });
		}

		public static bool operator != (MITEBEX_PrefixedTimeCode l1, MITEBEX_PrefixedTimeCode l2) {
			return !(l1 == l2);
		}

		/// <summary>
		/// Compares full value strings including the prefix, so subclasses sharing a prefix and
		/// ticks compare equal.
		/// </summary>
		public static bool operator == (MITEBEX_PrefixedTimeCode l1, MITEBEX_PrefixedTimeCode l2) {
			// If both are null, or both are same instance, return true.
			if(System.Object.ReferenceEquals(l1, l2)) {
				return true;
			}

			// If one is null, but not both, return false.
			if(((object)l1 == null) || ((object)l2 == null)) {
				return false;
			}
			return l1.Value == l2.Value;
		}

		#endregion

		#region IComparable implementations

		/// <summary>
		/// The inherited GetHashCode hashes Value, which stays consistent with this Value-based
		/// equality.
		/// </summary>
		public override bool Equals (object obj) {
			// If other argument is null, return false.
			if(obj == null) {
				return false;
			}
			MITEBEX_PrefixedTimeCode other = obj as MITEBEX_PrefixedTimeCode;
			if((object)other == null)
				return false;
			return this.Value == other.Value;
		}

		#endregion

		#region IComparable<object> implementations

		/// <summary>
		/// Orders by DateTime only and ignores the prefix. The positive result for null places this
		/// instance after null.
		/// </summary>
		public new int CompareTo (object obj) {
			if(obj == null) {
				return 1; // Ok, obj is greater since it is null!
			}
			if(!(obj is MITEBEX_PrefixedTimeCode)) {
				throw new MITEBEX_ArgumentException(1277, "Cannot compare '" + obj + "' with '" + (string)(MITEBEX_StringCode)this + "'");
			}
			MITEBEX_PrefixedTimeCode other = (MITEBEX_PrefixedTimeCode)obj;
			return DateTime.Compare(this.DateTimeToken, other.DateTimeToken);
		}

		#endregion

		#region IComparable implementations

		/// <summary>
		/// Unlike the object overload, this compares the text. With the same prefix, the
		/// fixed-length ticks make this follow date order.
		/// </summary>
		public new int CompareTo (MITEBEX_ICode other) {
			if(other == null) {
				return 1;
			}
			return String.Compare(this.Value, other.Value);
		}

		#endregion
	}
}
