/*
 * The base code type: a single string kept in _lazyValue. The Value getter and setter go through
 * the virtual EnsureAndGetValue and SetValue, which here only read and write the field, so
 * subclasses can compute or validate the value. It serializes the value under a "codeValue"
 * element in a node tagged "code". Equality, hashing and comparison all use Value, and implicit
 * operators convert to and from string. GetBackupCodeForToken wraps the code in a
 * MITEBEX_BackupCode.
 */
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Xml;

namespace FenreTix.Classes.Codes {
	[Serializable]
	public class MITEBEX_StringCode : MITEBEX_XmlSerializableDeserializable, MITEBEX_IBackupableCode {
		#region xml constants

		private const string _valueTagName = "codeValue";

		#endregion

		#region lazy fields

		/// <summary>
		/// Subclasses write this field directly. MITEBEX_BackupCode sets it in Initialize, and
		/// MITEBEX_PrefixedTimeCode uses it as its regenerated cache.
		/// </summary>
		protected string _lazyValue = null;

		#endregion

		#region properties

		/// <summary>
		/// The code value
		/// </summary>
		[Browsable(false)]
		[Description("The code value")]
		public virtual string Value {
			get {
				return EnsureAndGetValue(false);
			}
			set {
				SetValue(value);
			}
		}

		#endregion

		#region creation and initialization

		public MITEBEX_StringCode () { }
		public MITEBEX_StringCode (string val) {
			// Calls the virtual setter, so a subclass's SetValue runs before that subclass's own
			// constructor body.
			this.Value = val;
		}

		protected MITEBEX_StringCode (SerializationInfo info, StreamingContext context)
			: base(info, context) {}

		#endregion

		#region Xml Serialization/Deserialization

		public override void SerializeIntoXmlNode (XmlNode parentNode) {
			base.SerializeIntoXmlNode(parentNode);
			// The base node content is written first, then the value element.
			this.SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.Value, _valueTagName);
		}

		public override void FromXmlNode (XmlNode nodo) {
			// Goes through the Value setter, so subclass parsing and validation apply to the
			// stored text.
			this.Value = this.SerializationProcessor.FromParentXmlNode_String(nodo, _valueTagName);
		}

		#endregion

		#region object overrides

		public override string ToString () {
			return this.Value;
		}

		#endregion

		#region MITEBEX_IValidable implementation

		/// <summary>
		/// For this class itself the string constructor accepts any value, including null, so the
		/// result is true. Subclasses can get false through their SetValue checks, or when no
		/// public string constructor exists.
		/// </summary>
		public virtual bool IsValueValid (string val) {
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

		#region internal mechanism

		public override string XmlNodeTagName {
			get {
				return "code";
			}
		}

		protected virtual string EnsureAndGetValue (bool forceRegeneration) {
			return _lazyValue;
		}

		protected virtual void SetValue (string value) {
			_lazyValue = value;
		}

		#endregion

		#region static equality operators

		public virtual object Clone () {
			// Shallow copy: reference fields, such as a backup code's item code, are shared with
			// the clone.
			return this.MemberwiseClone();
		}

		public static bool operator != (MITEBEX_StringCode l1, MITEBEX_StringCode l2) {
			return !(l1 == l2);
		}

		public static implicit operator string (MITEBEX_StringCode code) {
			// A null code converts to a null string rather than throwing.
			if(code == null)
				return null;
			return code.Value;
		}

		// Sets the code from a simple string
		public static implicit operator MITEBEX_StringCode (string code) {
			// Always yields a plain MITEBEX_StringCode, never a subclass.
			if(code == null)
				return null;
			return new MITEBEX_StringCode(code);
		}

		/// <summary>
		/// Same Value text means equal, even across different code subclasses.
		/// </summary>
		public static bool operator == (MITEBEX_StringCode l1, MITEBEX_StringCode l2) {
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
		/// The 'as' cast accepts subclasses, so a plain code equals a subclass code with the same
		/// text.
		/// </summary>
		public override bool Equals (object obj) {
			// If other argument is null, return false.
			if(obj == null) {
				return false;
			}
			MITEBEX_StringCode other = obj as MITEBEX_StringCode;
			if(other == null)
				return false;
			return this.Value == other.Value;
		}

		public override int GetHashCode () {
			// Hashing Value keeps equal codes in the same hash bucket.
			return MITEBEX_Utils.SafeCastToString(this.Value).GetHashCode();
		}

		#endregion

		#region IComparable<object> implementations

		/// <summary>
		/// Accepts any MITEBEX_ICode and uses String.Compare, which is culture-sensitive; null
		/// sorts before this instance.
		/// </summary>
		public int CompareTo (object obj) {
			if(obj == null) {
				return 1; // Ok, obj is greater since it is null!
			}
			if(!(obj is MITEBEX_ICode)) {
				throw new MITEBEX_ArgumentException(1276, "Cannot compare '" + obj + "' with '" + (string)this + "'");
			}
			MITEBEX_ICode other = (MITEBEX_ICode)obj;
			return String.Compare(this.Value, other.Value);
		}

		#endregion

		#region IComparable<T> implementations

		public int CompareTo (MITEBEX_ICode other) {
			if(other == null) {
				return 1;
			}
			return String.Compare(this.Value, other.Value);
		}

		#endregion

		#region MITEBEX_IBackupableCode

		public MITEBEX_IBackupCode GetBackupCodeForToken (string token) {
			return new MITEBEX_BackupCode(this, token);
		}

		#endregion
	}

}
