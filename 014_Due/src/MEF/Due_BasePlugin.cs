/*
 * Base class for plugins: it builds its manager, GUI, config GUI and prerequisite lists lazily,
 * creating each empty list on first read and then calling a virtual Load hook that subclasses
 * override to fill it. Name, display name and description come from localized strings keyed by
 * those words, and version and assembly come from the concrete subclass's type. GetDiagnostics
 * extends the inherited diagnostics with checks that those strings resolve and, when the Needs
 * flags ask for it, that the lazy lists are not empty. Reading the lists there triggers their
 * loading if nothing has read them yet.
 */
using System;
using System.Collections.Generic;
using log4net;
using Due.Sys;
using Due.Utils;

namespace Due.MEF
{
	[CLSCompliant(true)]
	public abstract class Due_BasePlugin : Sys.Due_UnifiedViewModelBaseManager, Due_IPlugin
	{
		/// <summary>
		/// Logs the concrete subclass's assembly-qualified type name, because GetType() returns the
		/// runtime type even inside the base constructor.
		/// </summary>
		protected Due_BasePlugin()
		{
			if (_log.IsInfoEnabled)
				_log.Info(".CTOR for " + GetType().AssemblyQualifiedName);
		}

		/// <summary>
		/// Looked up from Due_ManagersPool on every read rather than cached in this plugin.
		/// </summary>
		public Due.Net.Due_UdpMessagesManager UdpMessageSender
		{
			get { return Sys.Due_ManagersPool.GetManager<Due.Net.Due_UdpMessagesManager>(); }
		}

		private List<Sys.Due_IBaseManager> _lazyManagers;
		public List<Sys.Due_IBaseManager> Managers
		{
			get
			{
				// The list is stored before LoadManagers runs, so an override that reads or adds
				// to Managers gets this same list instead of re-entering the load and recursing.
				if (_lazyManagers == null)
				{
					_lazyManagers = new List<Sys.Due_IBaseManager>();
					LoadManagers();
				}
				return _lazyManagers;
			}
		}

		/// <summary>
		/// These three flags decide which of the mandatory list checks GetDiagnostics adds; false
		/// skips that check entirely.
		/// </summary>
		public abstract bool NeedsAtLeastOneConfigGui { get; }
		public abstract bool NeedsAtLeastOneGui { get; }
		public abstract bool NeedsAtLeastOneManager { get; }

		/// <summary>
		/// Runs once, on the first read of Managers, and overrides fill the list by adding to
		/// Managers; the base does nothing, leaving it empty.
		/// </summary>
		protected virtual void LoadManagers()
		{
		}

		private List<object> _lazyGuis;

		public List<object> Guis
		{
			get
			{
				// Same lazy pattern as Managers: the empty list is stored first, then LoadGuis
				// fills it, once per instance.
				if (_lazyGuis == null)
				{
					_lazyGuis = new List<object>();
					LoadGuis();
				}
				return _lazyGuis;
			}
		}

		private List<object> _lazyConfigGuis;

		public List<object> ConfigGuis
		{
			get
			{
				if (_lazyConfigGuis == null)
				{
					_lazyConfigGuis = new List<object>();
					LoadConfigGuis();
				}
				return _lazyConfigGuis;
			}
		}

		private List<Due_PluginPrerequisiteDefinition> _lazyPrerequisitesDefinitions;

		public List<Due_PluginPrerequisiteDefinition> PrerequisitesDefinitions
		{
			get
			{
				// Filled once by LoadPrerequisitesDefinitions on first read; the base hook adds
				// nothing.
				if (_lazyPrerequisitesDefinitions == null)
				{
					_lazyPrerequisitesDefinitions = new List<Due_PluginPrerequisiteDefinition>();
					LoadPrerequisitesDefinitions();
				}
				return _lazyPrerequisitesDefinitions;
			}
		}

		protected virtual void LoadPrerequisitesDefinitions()
		{
		}

		/// <summary>
		/// Gets the HelpUri
		/// 
		/// NOTE: Uri is ReadOnly property, it will only return Uri if it is not null.
		/// and it will not return the Default help.
		/// To get the Default Help Uri just call GetDefaultLocalHelpUri().
		/// </summary>
		public virtual Uri HelpUri
		{
			get
			{
				// The base plugin has no help link; overrides may return one, and
				// GetDefaultLocalHelpUri supplies the setting-based fallback.
				return null;
			}
		}

		protected virtual void LoadGuis()
		{
			// Reading Managers here forces LoadManagers to run before any GUI is built, so an
			// override that calls this base first finds its managers loaded.
			var managers = Managers;
		}

		protected virtual void LoadConfigGuis()
		{
			// Same as LoadGuis: makes sure managers are loaded before config GUIs are created.
			var managers = Managers;
		}

		protected Uri GetDefaultLocalHelpUri()
		{
			// Uses the runtime type's full name as the settings key, so each subclass resolves its
			// own entry, and treats the stored text as a relative URI.
			return new Uri(Due_SettingsUtils.GetSettingKeyString(this.GetType().FullName), UriKind.Relative);
		}

		public string Name
		{
			get 
			{
				// Resolved through GetLocalizedString with the fixed key "Name"; DisplayName and
				// Description below follow the same pattern with their own keys.
				return this.GetLocalizedString("Name");
			}
		}

		public string DisplayName
		{
			get 
			{
				return this.GetLocalizedString("DisplayName");
			}
		}

		public string Description
		{
			get 
			{
				return this.GetLocalizedString("Description");
			}
		}

		public void SafeFree()
		{
		}

		/// <summary>
		/// The default load priority is to set as last one.
		/// Plugins should override this to set a more specific value.
		/// </summary>
		public virtual int LoadPriority
		{
			// GetOrderedPlugins sorts ascending, so a plugin that keeps int.MaxValue comes after
			// every plugin with a smaller value, and ties fall back to type name order.
			get { return int.MaxValue; }
		}

		/// <summary>
		/// Declared with new, so it hides the inherited UXManager only when called through this
		/// type or a subclass; each read fetches the manager from Due_ManagersPool.
		/// </summary>
		public new Sys.Due_UXManager UXManager
		{
			get { return Sys.Due_ManagersPool.GetManager<Sys.Due_UXManager>(); }
		}

		/// <summary>
		/// The field initializer runs when the instance is constructed, so LoadDate reports the
		/// creation time in local time.
		/// </summary>
		private DateTime _loadTime = DateTime.Now;

		private static readonly ILog _log = LogManager.GetLogger(typeof(Due_BasePlugin));

		public DateTime LoadDate
		{
			get { return _loadTime; }
		}

		public virtual Version Version
		{
			// Version of the assembly that defines the concrete subclass, not of this base class's
			// assembly.
			get { return Assembly.GetName().Version; }
		}

		public System.Reflection.Assembly Assembly
		{
			get { return GetType().Assembly; }
		}

		/// <summary>
		/// If a localized lookup throws, the full type name is returned instead, so that exception
		/// does not escape into logging or display code.
		/// </summary>
		public override string ToString()
		{
			try
			{
				return this.DisplayName + ": " + this.Description;
			}
			catch (Exception ex)
			{
				if (_log.IsDebugEnabled)
					_log.Debug("Cannot get plugin description", ex);

				return this.GetType().FullName;
			}
		}

		[Due_CommandDelegate("GetDiagnostics")]
		public override Sys.Due_DiagnosysDescriptorsList GetDiagnostics()
		{
			Sys.Due_DiagnosysDescriptor diag;
			Sys.Due_DiagnosysDescriptorsList diagList = base.GetDiagnostics();

			try
			{
				#region Diagnostics #1: Plugin Name
				try
				{
					var resolvedName = Name;

					diag = new Due_DiagnosysDescriptor(this,
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolveName", true),
						String.Format(Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolvedName"), resolvedName),
						Sys.Due_DiagnosysResult.Succeeded);
					diagList.Add(diag);
				}
				catch (Exception ex)
				{
					diag = new Due_DiagnosysDescriptor(this,
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolveName"),
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "FailedToResolveName"),
						Sys.Due_DiagnosysResult.Failed, ex);
					diagList.Add(diag);
				}
				#endregion

				#region Diagnostics #2: Plugin Display Name
				try
				{
					var resolvedDisplayName = DisplayName;

					diag = new Due_DiagnosysDescriptor(this,
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolveDisplayName", true),
						String.Format(Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolvedDisplayName"), resolvedDisplayName),
						Sys.Due_DiagnosysResult.Succeeded);
					diagList.Add(diag);
				}
				catch (Exception ex)
				{
					diag = new Due_DiagnosysDescriptor(this,
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolveDisplayName"),
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "FailedToResolveDisplayName"),
						Sys.Due_DiagnosysResult.Failed, ex);
					diagList.Add(diag);
				}
				#endregion

				#region Diagnostics #3: Plugin Description
				try
				{
					var resolvedDescription = Description;

					diag = new Due_DiagnosysDescriptor(this,
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolveDescription", true),
						String.Format(Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolvedDescription"), resolvedDescription),
						Sys.Due_DiagnosysResult.Succeeded);
					diagList.Add(diag);
				}
				catch (Exception ex)
				{
					diag = new Due_DiagnosysDescriptor(this,
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ResolveDescription"),
						Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "FailedToResolveDescription"),
						Sys.Due_DiagnosysResult.Failed, ex);
					diagList.Add(diag);
				}
				#endregion


				#region Diagnostics #7: Mandatory ConfigGuis
				// Reading ConfigGuis inside this check triggers LoadConfigGuis if it has not run
				// yet. It also triggers LoadManagers when the base LoadConfigGuis runs.
				if (NeedsAtLeastOneConfigGui)
					AddMandatoryConfigGuisDiagnostics(diagList);
				#endregion

				#region Diagnostics #8: Mandatory Guis
				if (NeedsAtLeastOneGui)
					AddMandatoryGuisDiagnostics(diagList);
				#endregion

				#region Diagnostics #9: Mandatory Managers
				if (NeedsAtLeastOneManager)
					AddMandatoryManagersDiagnostics(diagList);
				#endregion

			}
			catch (Exception ex)
			{
				diag = new Due_DiagnosysDescriptor(this, "Unexpected error in Due_BasePlugin.GetDiagnostics()", ex.ToString(), Sys.Due_DiagnosysResult.Failed, ex);
				diagList.Add(diag);
			}

			return diagList;
		}

		/// <summary>
		/// Adds exactly one entry: Failed with the LisIsNull text for a null list, Failed with
		/// NoConfigGUIsFound for an empty one, otherwise Succeeded with the count. For example,
		/// three config GUIs formats FoundConfigGUIs with 3. The Guis and Managers variants below
		/// follow the same shape.
		/// </summary>
		private void AddMandatoryConfigGuisDiagnostics(Sys.Due_DiagnosysDescriptorsList list)
		{
			Sys.Due_DiagnosysDescriptor diag;

			string localizedCategory = Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "ConfigGUIs");

			if (ConfigGuis == null)
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "LisIsNull"),
					Sys.Due_DiagnosysResult.Failed);
				list.Add(diag);
				return;
			}

			if (ConfigGuis.Count == 0)
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "NoConfigGUIsFound"),
					Sys.Due_DiagnosysResult.Failed);
				list.Add(diag);
			}
			else
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, string.Format(Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "FoundConfigGUIs"), ConfigGuis.Count),
					Sys.Due_DiagnosysResult.Succeeded);
				list.Add(diag);
			}
		}

		private void AddMandatoryGuisDiagnostics(Sys.Due_DiagnosysDescriptorsList list)
		{
			Sys.Due_DiagnosysDescriptor diag;

			string localizedCategory = Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "GUIs");

			if (Guis == null)
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "LisIsNull"),
					Sys.Due_DiagnosysResult.Failed);
				list.Add(diag);
				return;
			}

			if (Guis.Count == 0)
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "NoGUIsFound"),
					Sys.Due_DiagnosysResult.Failed);
				list.Add(diag);
			}
			else
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, string.Format(Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "FoundGUIs"), Guis.Count),
					Sys.Due_DiagnosysResult.Succeeded);
				list.Add(diag);
			}
		}

		private void AddMandatoryManagersDiagnostics(Sys.Due_DiagnosysDescriptorsList list)
		{
			Sys.Due_DiagnosysDescriptor diag;

			string localizedCategory = Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "Managers");

			if (Managers == null)
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "LisIsNull"),
					Sys.Due_DiagnosysResult.Failed);
				list.Add(diag);
				return;
			}

			if (Managers.Count == 0)
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "NoManagersFound"),
					Sys.Due_DiagnosysResult.Failed);
				list.Add(diag);
			}
			else
			{
				diag = new Due_DiagnosysDescriptor(this, localizedCategory, string.Format(Sys.Due_LocalizedObject.GetLocalizedString(typeof(Due_BasePlugin), "FoundManagers"), Managers.Count),
					Sys.Due_DiagnosysResult.Succeeded);
				list.Add(diag);
			}
		}
	}
}
