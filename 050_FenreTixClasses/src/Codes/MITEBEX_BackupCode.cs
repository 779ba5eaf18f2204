/*
 * A read-only code made of an item code's value and a backup token joined by '.'. Both
 * constructors end in Initialize, which checks the parts and computes the stored value once. The
 * string constructor splits a combined string at its last '.'. The Value setter throws, so
 * FromXmlNode rebuilds the parts from the stored text instead. GetToken pulls the token out of a
 * combined string without building an object.
 */
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;
using System.Xml;

namespace FenreTix.Classes.Codes {
	[Serializable]
	public sealed class MITEBEX_BackupCode : MITEBEX_StringCode, MITEBEX_IBackupCode {
		#region constants

		/// <summary>
		/// Parsing splits at the last occurrence of this char, so the item code may contain it but
		/// the token may not.
		/// </summary>
		public const char BACKUP_CONCATENATION_CHAR = '.';

		#endregion

		#region backupped code

		private MITEBEX_ICode _itemCode = null;
		public MITEBEX_ICode ItemCode {
			get {
				return _itemCode;
			}
		}

		private string _backupToken;
		public string BackupToken {
			get {
				return _backupToken;
			}
		}

		#endregion

		/// <summary>
		/// The code value
		/// </summary>
		[Browsable(false)]
		[Description("The code value")]
		public override string Value {
			get {
				// Returns the string composed in Initialize; nothing else writes it in this class.
				return _lazyValue;
			}
			set {
				// setting is not allowed anymore
				throw new MITEBEX_InvalidOperationException(1270, "Cannot set the value of a " + this.GetType());
			}
		}

		#region constructors and initializers

		public MITEBEX_BackupCode (string backupCode)
			: base () {
			if(!MITEBEX_Utils.HasReadableContent(backupCode)) {
				throw new MITEBEX_ArgumentNullException(5671265, "backupCode", "Cannot set an invalid InternalCode");
			}
			// Example: "ORD_5.v2" splits into item "ORD_5" and token "v2"; "a.b.c" splits into
			// item "a.b" and token "c". A trailing '.' leaves an empty token, which Initialize's
			// content check then judges.
			int lastSplitterPos = backupCode.LastIndexOf(BACKUP_CONCATENATION_CHAR);
			if(lastSplitterPos < 0) {
				throw new MITEBEX_ArgumentException(5671445, "The given backup code doesn't contains a valid splitter '" + BACKUP_CONCATENATION_CHAR + "'", "backupCode");
			}
			string firstCodeVal = backupCode.Substring(0, lastSplitterPos);
			// The parsed item code is always a plain MITEBEX_StringCode, whatever type produced
			// the text.
			MITEBEX_StringCode firstCode = new MITEBEX_StringCode(firstCodeVal);
			string secondBackupToken = backupCode.Substring(lastSplitterPos + 1);
			Initialize(firstCode, secondBackupToken);
		}

		public MITEBEX_BackupCode (MITEBEX_ICode itemCode, string backupToken) {
			this.Initialize(itemCode, backupToken);
		}

		/// <summary>
		/// The token may not contain '.' because parsing splits at the last '.'. With item "a.b",
		/// token "c.d" would give "a.b.c.d", which parses back as item "a.b.c" and token "d".
		/// </summary>
		private void Initialize (MITEBEX_ICode itemCode, string backupToken) {
			if(itemCode == null) {
				throw new MITEBEX_ArgumentNullException(1268, "itemCode", "Cannot set an invalid InternalCode");
			}
			_itemCode = itemCode;
			if(!MITEBEX_Utils.HasReadableContent(backupToken)) {
				throw new MITEBEX_ArgumentException(1269, "Cannot set an invalid BackupToken", "backupToken");
			}
			if(backupToken.Contains(BACKUP_CONCATENATION_CHAR.ToString())) {
				throw new MITEBEX_ArgumentException(1269, "Cannot set " + this.GetType() + " using a backupToken containing the BACKUP_CONCATENATION_CHAR ('" + BACKUP_CONCATENATION_CHAR + "'). This would generate syntax incoherences in backup codes parsing", "backupToken");
			}
			this._backupToken = backupToken;
			// Example: item value "a.b" and token "c" give "a.b.c".
			_lazyValue = _itemCode.Value + MITEBEX_BackupCode.BACKUP_CONCATENATION_CHAR + backupToken;
		}

		public MITEBEX_BackupCode (SerializationInfo info, StreamingContext context)
			: base(info, context) {}

		#endregion

		/// <summary>
		/// The base version assigns Value, whose setter throws here. So the text is read into a
		/// temporary plain code, parsed by the string constructor, and the parts are re-applied.
		/// </summary>
		public override void FromXmlNode (XmlNode nodo) {
			// the value cannot be set: rebuild the item code and the token from the stored value
			MITEBEX_StringCode stored = new MITEBEX_StringCode();
			stored.FromXmlNode(nodo);
			MITEBEX_BackupCode parsed = new MITEBEX_BackupCode(stored.Value);
			Initialize(parsed.ItemCode, parsed.BackupToken);
		}

		/// <summary>
		/// Example: "x.y" gives "y". Input without '.' throws, and so does input ending in '.',
		/// such as "x.".
		/// </summary>
		public static string GetToken (string backupCode) {
			if(!MITEBEX_Utils.HasReadableContent(backupCode)) {
				throw new MITEBEX_ArgumentException(1321, "Cannot return the backup token of an invalid backup code string", "backupCode");
			}
			int lastSplitterPos = backupCode.LastIndexOf(BACKUP_CONCATENATION_CHAR);
			if(lastSplitterPos < 0) {
				throw new MITEBEX_ArgumentException(1322, "Cannot find the BACKUP_CONCATENATION_CHAR ('" + BACKUP_CONCATENATION_CHAR + "') inside the given code '" + backupCode + "'", "backupCode");
			}
			if(lastSplitterPos == backupCode.Length - 1) {
				throw new MITEBEX_ArgumentException(1322, "The BACKUP_CONCATENATION_CHAR ('" + BACKUP_CONCATENATION_CHAR + "') must not be at the end of the given backup code ('" + backupCode + "')", "backupCode");
			}
			return backupCode.Substring(lastSplitterPos + 1);
		}

	}
	
}
