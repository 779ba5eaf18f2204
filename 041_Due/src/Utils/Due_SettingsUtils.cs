/*
 * Reads settings from a name-value collection either by a plain key or by an "absolute" key scoped
 * to a requester's type, and reads and writes per-application values in the current user's
 * registry. An absolute key joins the type's full name and the key with "_", after turning every
 * '.' and '+' in both into '_'. The typed overloads pass the raw string and a fallback to
 * Due_ReflectionUtils.ExecuteConvert, and the string overloads pass it to Due_StringUtils.ToString
 * with the default. Registry values sit under an Options subkey, or an NSIS subkey, of the
 * application's key.
 */
using System;
using System.Configuration;
using System.Collections.Specialized;

using Microsoft.Win32;

namespace Due.Utils
{
	/// <summary>
	/// Configuration utils
	/// </summary>
	public static class Due_SettingsUtils
	{
		#region Variables

		private static log4net.ILog _log =
			log4net.LogManager.GetLogger(typeof(Due_SettingsUtils));

		#endregion

		#region Methods

		/// <summary>
		/// Ritorna il valore <paramref name="key"/> all'interno dei <paramref name="settings"/>
		/// </summary>
		public static string GetSimpleSetting(NameValueCollection settings, string key)
		{
			if (settings == null)
			{
				throw new ArgumentNullException("settings", "Cannot get simple settings from a null collection");
			}

			// Both null and empty keys are rejected with ArgumentNullException.
			if (!Due_StringUtils.HasContent(key))
			{
				throw new ArgumentNullException("key", "Cannot get simple settings for a null or empty key");
			}

			// A missing key yields null. A key stored with several values returns them joined with
			// commas by NameValueCollection.
			string value = settings[key];

			return value;
		}

		/// <summary>
		/// Ritorna un valore di default se il valore estratto e' null
		/// </summary>
		public static string GetSimpleSetting(NameValueCollection settings, string key, string defaultIfNull)
		{
			return Due_StringUtils.ToString(GetSimpleSetting(settings, key), defaultIfNull);
		}

		/// <summary>
		/// Ritorna il valore 'assoluto' per il <paramref name="requester"/> 
		/// di un valore referenziato da <paramref name="key"/>
		/// </summary>
		public static string GetAbsoluteSetting(NameValueCollection settings, object requester, string key)
		{

			if (settings == null)
			{
				throw new ArgumentNullException("settings", "Cannot get absolute settings from a null collection");
			}

			if (requester == null)
			{
				throw new ArgumentNullException("requester", "Cannot get absolute settings for a null requester");
			}

			if (!Due_StringUtils.HasContent(key))
			{
				throw new ArgumentNullException("key", "Cannot get absolute settings for a null or empty key");
			}

			// For example, a requester of type Ns.Forms.Main with key "Timeout" looks up
			// "Ns_Forms_Main_Timeout".
			string absoluteKey = GetAbsoluteSettingConfigKey(requester, key);

			string value = GetSimpleSetting(settings, absoluteKey);

			return value;
		}


		/// <summary>
		/// Ritorna il valore 'assoluto' per il <paramref name="requester"/> 
		/// di un valore referenziato da <paramref name="key"/> oppure, laddove null, il
		/// valore espresso da <paramref name="defaultIfNull"/>
		/// </summary>
		public static string GetAbsoluteSetting(NameValueCollection settings, object requester, string key, string defaultIfNull)
		{
			return Due_StringUtils.ToString(GetAbsoluteSetting(settings, requester, key), defaultIfNull);
		}

		/// <summary>
		/// Calcola  il <paramref name="key"/> di un setting 'assoluto' per il <paramref name="requester"/>
		/// </summary>
		public static string GetAbsoluteSettingConfigKey(object requester, string key)
		{
			if (requester == null)
			{
				throw new ArgumentNullException("requester", "Cannot get the absolute settings key for a null requester");
			}

			// The runtime type is used, so a derived class instance looks up a different key than
			// its base class would.
			return GetAbsoluteSettingConfigKeyByType(requester.GetType(), key);
		}

		/// <summary>
		/// Calcola il <paramref name="key"/> di un setting 'assoluto' per un determinato tipo 
		/// <paramref name="t"/>.
		/// </summary>
		public static string GetAbsoluteSettingConfigKeyByType(Type t, string key)
		{
			if (t == null)
			{
				throw new ArgumentNullException("t", "Cannot get the absolute settings key for a null type");
			}

			if (!Due_StringUtils.HasContent(key))
			{
				throw new ArgumentNullException("key", "Cannot get the absolute settings key for a null or empty key");
			}

			// A nested type "Ns.Outer+Inner" with key "a.b" gives "Ns_Outer_Inner_a_b".
			string absoluteKey = string.Format("{0}_{1}",
				GetSettingKeyString(t),
				GetSettingKeyString(key));

			return absoluteKey;
		}

		/// <summary>
		/// Rende valido per un setting il nome
		/// </summary>
		public static string GetSettingKeyString(string key)
		{
			// A null or empty key gives an empty string here, whereas the absolute-key path
			// rejects such keys before reaching this method.
			if (!Due_StringUtils.HasContent(key))
			{
				return String.Empty;
			}

			//sotituisce eventuali '.' generali
			key = key.Replace('.', '_');

			//rende valido il '+'
			key = key.Replace('+', '_');

			return key;
		}

		/// <summary>
		/// Ritorna il nome in formato valido per un app.config 
		/// per una data <paramref name="t"/>
		/// </summary>
		public static string GetSettingKeyString(Type t)
		{
			if (t == null)
			{
				return String.Empty;
			}

			string key = GetSettingKeyString(t.FullName);

			return key;
		}

		public static T GetSimpleSetting<T>(NameValueCollection settings, string key)
		{
			string value = GetSimpleSetting(settings, key);
			// default(T) is the fallback, for example 0 for int or null for a reference type.
			T ret = Due_ReflectionUtils.ExecuteConvert<T>(value, default(T));
			return ret;
		}

		public static T GetSimpleSetting<T>(NameValueCollection settings, string key, T defaultValueIfNull)
		{
			string value = GetSimpleSetting(settings, key);
			T ret = Due_ReflectionUtils.ExecuteConvert<T>(value, defaultValueIfNull);
			return ret;
		}

		public static T GetAbsoluteSetting<T>(NameValueCollection settings, object requester, string key)
		{
			return GetAbsoluteSetting<T>(settings, requester, key, default(T));
		}

		public static T GetAbsoluteSetting<T>(NameValueCollection settings, object requester, string key, T defaultIfNull)
		{
			string value = GetAbsoluteSetting(settings, requester, key);
			return Due_ReflectionUtils.ExecuteConvert<T>(value, defaultIfNull);
		}

		/// <summary>
		/// Gets if a given setting key exists inside the <paramref name="settings"/>
		/// </summary>
		public static bool HasSetting(NameValueCollection settings, string key)
		{
			// Keys are compared ignoring case, as a case-insensitive collection's indexer finds them.
			// A null collection throws on AllKeys.
			foreach (string item in settings.AllKeys)
			{
				if (string.Equals(item, key, StringComparison.InvariantCultureIgnoreCase))
				{
					return true;
				}
			}

			return false;
		}

		/// <summary>
		/// Returns a configuration value from the Registry for this application
		/// </summary>
		/// <remarks>Values will be loaded from
		/// 'HKEY_CURRENT_USER\Software\SELVARIO\<paramref name="applicationName"/>\Options\<paramref name="key"/>'</remarks>
		public static string GetConfigurationValueFromRegistry(string applicationName, string key)
		{
			if (!Due_StringUtils.HasContent(applicationName))
			{
				throw new ArgumentException("The application name must be specified", "applicationName");
			}

			if (!Due_StringUtils.HasContent(key))
			{
				throw new ArgumentException("The configuration key must be specified", "key");
			}

			string settingsPath = GetSettingsPath(applicationName);

			// Null is passed as the default, so a value that is not found comes back as null.
			object value = Registry.GetValue(settingsPath, key, null);

			string svalue = Due_StringUtils.ToString(value, null);

			if (_log.IsDebugEnabled)
			{
				// The format arguments are ordered so the log reads path\key = value.
				_log.DebugFormat("REGISTRY: {0}\\{2} = {1}", settingsPath, svalue, key);
			}
			return svalue;
		}

		/// <summary>
		/// Sets a configuration value from the Registry for this application
		/// </summary>
		public static void SetConfigurationValueFromRegistry(string applicationName, string key, object value)
		{
			if (!Due_StringUtils.HasContent(applicationName))
			{
				throw new ArgumentException("The application name must be specified", "applicationName");
			}

			if (!Due_StringUtils.HasContent(key))
			{
				throw new ArgumentException("The configuration key must be specified", "key");
			}

			string settingsPath = GetSettingsPath(applicationName);

			// Writes under the same Options path that GetConfigurationValueFromRegistry reads, so
			// the value can be read back with the same application name and key.
			Registry.SetValue(settingsPath, key, value);
		}

		private static string GetSettingsPath(string applicationName)
		{
			// The application name becomes a single subkey. A name containing backslashes would
			// add further levels to the path.
			string settingsPath = string.Format(@"HKEY_CURRENT_USER\Software\SELVARIO\{0}\Options", applicationName);
			return settingsPath;
		}

		public static string GetNSISValueFromRegistry(string applicationName, string key)
		{
			if (!Due_StringUtils.HasContent(applicationName))
			{
				throw new ArgumentException("The application name must be specified", "applicationName");
			}

			if (!Due_StringUtils.HasContent(key))
			{
				throw new ArgumentException("The configuration key must be specified", "key");
			}

			// This is the same lookup as the configuration values, but under the sibling NSIS
			// subkey instead of Options.
			string settingsPath = GetNSISPath(applicationName);

			object value = Registry.GetValue(settingsPath, key, null);

			string svalue = Due_StringUtils.ToString(value, null);

			if (_log.IsDebugEnabled)
			{
				_log.DebugFormat("REGISTRY: {0}\\{2} = {1}", settingsPath, svalue, key);
			}
			return svalue;
		}

		private static string GetNSISPath(string applicationName)
		{
			string settingsPath = string.Format(@"HKEY_CURRENT_USER\Software\SELVARIO\{0}\NSIS", applicationName);
			return settingsPath;
		}

		#endregion
	}
}
