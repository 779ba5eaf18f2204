/*
 * Wraps another localized string provider and prefixes each requested key with a scope before
 * delegating, so one translation source can serve several scoped areas. Wrappers can be stacked,
 * and each level adds its own prefix in front of the key.
 */
using System;


using Due.Utils;

namespace Due.Globalization
{
	/// <summary>
	/// Base class for <see cref="Due_ILocalizedStringProvider"/> implementations that are
	/// decorators of existing providers.
	/// </summary>
	public class Due_LocalizedStringProvider : Due_ILocalizedStringProvider
	{
		#region Properties

		/// <summary>
		/// Provider used to get real translated stuff
		/// </summary>
		public Due_ILocalizedStringProvider ParentProvider { get; private set; }

		/// <summary>
		/// Applies an additional scope when asking the translations
		/// </summary>
		public string ScopeKey { get; private set;}
		#endregion

		#region Constructors

		/// <summary>
		/// Builds a new provider decorator with the given <paramref name="scopeKey"/> pointing
		/// to localized keys
		/// </summary>
		public Due_LocalizedStringProvider(Due_ILocalizedStringProvider parentProvider, string scopeKey)
		{
			if (parentProvider == null)
			{
				throw new ArgumentNullException("parentProvider", "Cannot use a null parent provider");
			}

			// Only null is rejected. An empty scope is allowed and produces keys such as "_Title".
			if (scopeKey == null)
			{
				throw new ArgumentNullException("scopeKey", "Cannot use a null scope key");
			}

			this.ParentProvider = parentProvider;
			this.ScopeKey = scopeKey;
		}

		#endregion

		#region Methods

		/// <summary>
		/// <see cref="Due_ILocalizedStringProvider.GetLocalizedString(string, string)"/> 
		/// </summary>
		public string GetLocalizedString(string key, string defaultValue)
		{
			// For example, scope "Orders" with key "Title" asks the parent for "Orders_Title", and
			// the default passes through unchanged. A scope-"B" wrapper whose parent is a
			// scope-"A" wrapper makes the base provider see "A_B_Title".
			return ParentProvider.GetLocalizedString(this.ScopeKey + "_" + key, defaultValue);
		}

		/// <summary>
		/// <see cref="Due_ILocalizedStringProvider.GetLocalizedString(string)"/> 
		/// </summary>
		public string GetLocalizedString(string key)
		{
			// The fallback text is the bare key without the scope prefix, so it reads "Title" and
			// not "Orders_Title".
			return GetLocalizedString(key, key);
		}

		#endregion
	}
}
