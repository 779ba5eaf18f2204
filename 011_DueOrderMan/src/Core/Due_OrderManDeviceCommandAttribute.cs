/*
 * Attribute that tags a device command with resource keys for its name and description. Name and
 * Description are localized each time they are read. Both use a config key built from this
 * attribute and the resource key, and fall back to the key itself.
 */
using System;
using System.Text;
using Due.Globalization;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Core {
	public class Due_OrderManDeviceCommandAttribute : Attribute, Due_IHasName, Due_IHasDescription, Due_ILocalizedStringProvider {
		public Due_OrderManDeviceCommandAttribute(string nameKey, string descriptionKey) {
			NameKey = nameKey;
			DescriptionKey = descriptionKey;
		}

		public string NameKey { get; private set; }
		public string DescriptionKey { get; private set; }

		public string Name { get { return this.GetLocalizedString(NameKey); } }
		public string Description { get { return this.GetLocalizedString(DescriptionKey); } }

		/// <summary>
		/// Same lookup as the instance overload, but the config key comes from a Type instead of an
		/// instance, and the key is the fallback.
		/// </summary>
		protected static string GetLocalizedString(Type t, string key) {
			var configKey = Due_SettingsUtils.GetAbsoluteSettingConfigKeyByType(t, key);
			return Due_LocalizationManager.LocalizationProviders.GetString(configKey, key);
		}

		/// <summary>
		/// Passing the key as its own default means an untranslated entry shows the raw key.
		/// </summary>
		public string GetLocalizedString(string key) {
			return GetLocalizedString(key, key);
		}

		public string GetLocalizedString(string key, string defaultValue) {
			var configKey = Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, key);
			return Due_LocalizationManager.LocalizationProviders.GetString(configKey, defaultValue);
		}
	}
} 
