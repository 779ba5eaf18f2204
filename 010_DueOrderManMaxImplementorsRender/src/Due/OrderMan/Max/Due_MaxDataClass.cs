/*
 * Holds a serializable copy of the diagnostic values a device reports: disk size and free space,
 * firmware version, which readers are present, file counts, checksums and change indicators. An
 * instance is filled from a MaxData object by copying its properties. RalvaRioChecksumManager
 * keeps one per device key and compares them property by property.
 */
using System;
using EldaTor;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Max
{
	/// <summary>
	/// Implements a struct that can hold diagnostics and data for an Order Man Max
	/// Founction BFGetDiagnosticsData
	/// </summary>
	[Serializable]
	public sealed class Due_MaxDataClass : Due_IInitialize<MaxData>
	{
		public Due_MaxDataClass()
		{
		}

		/// <summary>
		/// Chains to the empty constructor, then fills the properties from the source instance.
		/// </summary>
		public Due_MaxDataClass(MaxData sourceInstance) : this()
		{
			Initialize(sourceInstance);
		}

		#region Public Accessors

		public bool BluetoothInterface { get; set; }

		public int BTLinkChangeIndicator { get; set; }

		public int BytesDiskFree { get; set; }

		public int BytesDiskSize { get; set; }

		public bool CardReader { get; set; }

		public bool CardSwipe { get; set; }

		public int CheckSumOtherFiles { get; set; }

		public int CheckSumStaticLists { get; set; }

		public int CheckSumStaticMacros { get; set; }

		public int FileCountOtherFiles { get; set; }

		public int FileCountStaticLists { get; set; }

		public int FileCountStaticMacros { get; set; }

		public float FirmwareVersion { get; set; }

		public bool ISOReader { get; set; }

		public bool LegicReader { get; set; }

		public int OptionChangeIndicator { get; set; }

		#endregion // Public Accessors

		#region IDue_Initialize<MaxData> Members

		public void Initialize(MaxData sourceInstance)
		{
			// Delegates to Due_ReflectionUtils.CopyProperties, which takes the values from
			// sourceInstance and writes them onto this object.
			Due_ReflectionUtils.CopyProperties(sourceInstance, this);
		}

		#endregion // IDue_Initialize<MaxData> Members
	} // EOF


} // EON
