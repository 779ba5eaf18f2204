/*
 * Keeps the application's supported cultures as a culture-name list whose first entry is the
 * default culture, exposed as RFC1766CultureName. Reset seeds the list with en-US alone.
 * FromXmlNode replaces it with the contents of the supportedCultures child element and refuses a
 * null or empty result. SerializeIntoXmlNode writes that element back after the base service's
 * data. ToString reports the service as not initialized while the list is null.
 */
using System;
using System.Xml;
using System.Globalization;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Services;
using FenreTix.Classes.MetaData;
using log4net;

namespace FenreTix.Classes.Globalization
{
	/// <summary>
	/// This class represent a managed service that handles the current globalization settings for an application.
	/// </summary>
	public class MITEBEX_GlobalizationService : MITEBEX_Service, MITEBEX_IGlobalizationService, MITEBEX_IHasReadOnlyRFC1766CultureName, MITEBEX_IHasSupportedCultures
	{
		/// <summary>
		/// Shared by serialization and deserialization, so a saved node and a loaded one use the
		/// same element name.
		/// </summary>
		private const string _supportedCulturesTagName = "supportedCultures";
		private MITEBEX_CultureNamesList _supportedCultures;

		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_GlobalizationService));

		#region Constructors
		public MITEBEX_GlobalizationService(MITEBEX_IService o) : base(o) { }
		#endregion

		#region MITEBEX_Service

		/// <summary>
		/// The value of this property describes the object
		/// </summary>
		public override string Name 
		{
			get
			{
				return "Globalization subsystem";
			}
		}

		#endregion

		public override string ToString()
		{
			if (_supportedCultures == null)
				return Name + " (NOT YET INITIALIZED)";

			return Name + string.Format(" (supporting {0} languages with {1} as default)", _supportedCultures.Count, RFC1766CultureName);
		}

		public MITEBEX_ICultureNamesList SupportedCultures
		{
			get
			{
				return _supportedCultures;
			}
		}
		
		/// <summary>
		/// Gets the default RFC 1766 culture name, that is the first name in the list of the supported cultures.
		/// </summary>
		[MITEBEX_DataInterfaceField(MITEBEX_Direction.Read, MITEBEX_KeyType.Primary)]
		public string RFC1766CultureName
		{
			get
			{ 
				// An empty list has no default, so reading the name throws MITEBEX_Exception 812
				// instead of returning one.
				if (_supportedCultures.Count < 1)
					throw new MITEBEX_Exception(812L, "A default RFC1766 Culture Name was not specified");

				return _supportedCultures[0];
			}
		}

		public override void SerializeIntoXmlNode(XmlNode parentNode)
		{
			base.SerializeIntoXmlNode(parentNode);
			SerializationProcessor.SerializeIntoXmlNode(parentNode, _supportedCultures, _supportedCulturesTagName, MITEBEX_TypeSerializationMode.Inner);
		}

		public override void FromXmlNode(XmlNode nodo)
		{
			base.FromXmlNode(nodo);
	
			_supportedCultures.Clear();
			_supportedCultures = SerializationProcessor.FromParentXmlNode<MITEBEX_CultureNamesList>(nodo, _supportedCultures, _supportedCulturesTagName);

			// Both checks keep the rule that a loaded service has a default culture at index 0,
			// which RFC1766CultureName depends on.
			if (_supportedCultures == null)
				throw new MITEBEX_InvalidOperationException(1283L, "Unable to initialize, the supported cultures list is null");

			if (_supportedCultures.Count == 0)
				throw new MITEBEX_InvalidOperationException(1284L, "Unable to initialize, the supported cultures list is empty");

			if (_log.IsDebugEnabled)
				_log.Debug(GetType() + ".SupportedCultures = " + _supportedCultures);
		}

		/// <summary>
		/// Assigns a new list rather than clearing the old one, so references taken earlier through
		/// SupportedCultures keep the old list; any failure is wrapped in MITEBEX_ResetException
		/// 1150.
		/// </summary>
		public override void Reset()
		{
			try
			{
				base.Reset();
				_supportedCultures = new MITEBEX_CultureNamesList();
				_supportedCultures.Add(new CultureInfo("en-US"));
			}
			catch (Exception ex)
			{
				throw new MITEBEX_ResetException(1150L, "Error while resetting the globalization sub system", ex);								
			}
		}

	}
}
