/*
 * Starts a single-instance WPF desktop application and sets up its logging, settings, theme,
 * localization, MEF composition and shared managers before the main window runs. Main lets only
 * the first process that claims the instance key build and run App; any later process returns at
 * once. OnStartup works in a fixed order: logging, then settings, theme, globalization and MEF,
 * and last the managers added to Due_ManagersPool. A MEF failure shows a dialog and ends startup
 * early, and any other startup error is reported by the outer catch. Unhandled exceptions are
 * logged and shown, and OnExit logs shutdown before ending the process.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition.Hosting;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows;

using Microsoft.Shell;

using log4net;
using log4net.Config;

using Due.Compression;
using Due.Crypto;
using Due.Data;
using Due.EasyPos;
using Due.EasyPos.PrinterServer;
using Due.Fidelity;
using Due.Globalization;
using Due.MEF;
using Due.Net;
using Due.OrderMan;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.ContiSeparati;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.SpostaRigheComanda;
using Due.OrderMan.DAL;
using Due.OrderMan.Max;
using Due.OrderMan.Max.Implementors;
using Due.OrderMan.Max.Implementors.Rendering;
using Due.OrderMan.Max.Implementors.Rendering.FaxRiga;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using Due.OrderMan.Turni;
using Due.Security;
using Due.Sys;
using Due.Utils;
using Due.Windows;
using Due.Windows.Forms;

namespace BelneDex
{
	/// <summary>
	/// Interaction logic for App.xaml
	/// </summary>
	public partial class App : ISingleInstanceApp
	{
		/// <summary>
		/// Key passed to InitializeAsFirstInstance; a second process that starts with the same key
		/// gets false and leaves Main without creating an App.
		/// </summary>
		private const string Unique = "EasyOrder";
		
		/// <summary>
		/// Shared by every handler and stays null until OnStartup configures log4net, which is why
		/// the exception handlers and OnExit check it for null before logging.
		/// </summary>
		private static ILog _log;
		
		[STAThread]
		public static void Main()
		{
            // Cleanup is reached only when Run returns normally; an exception thrown while
            // building or running App goes to the catch below instead.
            if (SingleInstance<App>.InitializeAsFirstInstance(Unique))
            {
                try
                {
                    var application = new App();
                    application.InitializeComponent();
                    application.Run();
                    SingleInstance<App>.Cleanup();
                }
                catch (Exception ex)
                {
                    // Logs through Due_LogUtils rather than _log, because the exception can come
                    // from InitializeComponent before OnStartup has assigned _log.
                    Due_LogUtils.LogErrorSafe(ex);
                    MessageBox.Show(
                        "Un errore imprevisto ha bloccato l'esecuzione dell'applicazione.\r\n" +
                        "E' possibile riavviare l'applicazione per continuare a lavorare.\r\n" +
                        "Per maggiori dettagli fare riferimento al file\r\n"  +
                        Due_LogUtils.GetLastErrorLogLocation(),
                    "Attenzione");
                }
            }
		}

		#region ISingleInstance Members

        /// <summary>
        /// This is called when the application has been activated by another instance.
        /// </summary>
        public bool SignalExternalCommandLineArgs(IList<string> args)
        {
            // The forwarded arguments are ignored and true is returned for every call.
            return (true);
		}

		#endregion
		
        /// <summary>
        /// Gets or sets the MEF container
        /// </summary>
        protected CompositionContainer MefContainer { get; private set; }
		
		/// <summary>
		/// Each later step depends on the earlier ones: _log must exist before SetupTheme and
		/// SetupGlobalization use it without a null check, and MEF composition must succeed before
		/// any manager is registered.
		/// </summary>
		protected override void OnStartup(StartupEventArgs e)
		{
			// Subscribed first, so exceptions thrown from later startup steps are reported on any
			// thread.
			AppDomain.CurrentDomain.UnhandledException += CurrentDomain_UnhandledException;
			
			Due_LogUtils.LogStartup();
			
			try
			{
				// Reads the log4net configuration; no step before this one can use _log.
				XmlConfigurator.Configure();
				_log = LogManager.GetLogger(GetType());
				if (_log.IsInfoEnabled)
					_log.Info("Application startup...");
				
				if (_log.IsInfoEnabled)
					_log.Info("Initializing settings...");

				Due_SettingsHandler.AddDefaultSkippedKey("SecurityMappings");
				
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_DAL_Due_OrderManDAL_NeededDbFrontOfficeVersion");
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_DAL_Due_OrderManDAL_NeededDbBackOfficeVersion");
				
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchMinWait");
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchMaxWait");
				
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_SynchMinWait");
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_SynchMaxWait");
				
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchSplitMinWait");
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchSplitMaxWait");
				
				Due_SettingsHandler.AddDefaultSkippedKey("LogEntryLevel");
				
				Due_SettingsHandler.AddDefaultSkippedKey("RenderStatesGraphsInDiagnosysAnalisys");
				
				Due_SettingsHandler.AddDefaultSkippedKey("Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_GraceTimeAfterLastPrintOrder");
				
				
				Due_SettingsHandler.Initialize(BelneDex.Properties.Settings.Default);
				if (_log.IsInfoEnabled)
					_log.Info("Settings initialized");
				
				// Must run after settings and logging are ready; an invalid theme file throws here
				// and ends startup in the outer catch.
				SetupTheme(e);
				
				SetupGlobalization();
				
#region MEF
				// Phases 2 and 3 each catch their own errors, show a dialog, log, and return, so
				// base.OnStartup and all manager registration are skipped and the outer catch is
				// not reached.
				try
				{
					Due_SharedCatalogUtils.Initialize(catalog_Changing, catalog_Changed);
				}
				catch(Exception ex)
				{
					Due_WPFUtils.GuiErrorMessageBox(_log, "ERRORE (FASE 2)", "Errore di startup durante la rilevazione automatica dei componenti MEF", ex);
					if (_log != null)
						_log.Error("Errore di startup, fase 2: ", ex);
					return;
				}
				
				try
				{
					// The container returned for this App instance is kept in MefContainer.
					MefContainer = Due_SharedCatalogContainer.ComposeParts(this);
				}
				catch(Exception ex)
				{
					Due_WPFUtils.GuiErrorMessageBox(_log, "ERRORE (FASE 3)", "Errore di startup durante la composizione MEF", ex);
					if (_log != null)
						_log.Error("Errore di startup, fase 3: ", ex);
					return;
				}
#endregion
				
				//Connessioni
				Due_OrderManSqlConnectionProvider connectionProvider = new Due_OrderManSqlConnectionProvider();

				//Utilità
				Due_ManagersPool.AddManager(new Due_CompressionManager());
				// Receives the SQL connection provider created just above.
				Due_ManagersPool.AddManager(new Due_ConnectionManager(connectionProvider));
				Due_ManagersPool.AddManager(new Due_UdpMessagesManager());

				//E-Pos
				Due_ManagersPool.AddManager(new Due_PdaLicenseManager());
				
				//Cryptografia
				Due_ManagersPool.AddManager(new Due_CryptographyManager());
				
				//Windows
				Due_ManagersPool.AddManager(new Due_WindowsMessagesSender());
				
				//Security
				Due_OrderManDAL dal = Due_ManagersPool.AddManager(new Due_OrderManDAL());
				// The DAL is initialized before the security manager is built from it;
				// InitializeFromSettings then reads the SecurityMappings key, which is also in the
				// skipped-key list above.
				dal.Initialize();
				Due_SecurityMappedManager securityMgr = Due_ManagersPool.AddManager(new Due_SecurityMappedManager(dal));
				securityMgr.InitializeFromSettings("SecurityMappings");
				
				//Fidelity
				Due_ManagersPool.AddManager(new Due_FidelityManager());
				
				//Turni
				Due_ManagersPool.AddManager(new RalvaRioTurniManager());
				
				//Printer server
				Due_ManagersPool.AddManager(new Due_PrinterServerMessagesSpooler());
				
				//Log
				Due_ManagersPool.AddManager(new Due_ComandaLogManager());
				
				Due_ManagersPool.AddManager(new RalvaRioChecksumManager());

				//Gestori rendering
				Due_ManagersPool.AddManager(new RalvaRioMenuCardSurfaceHandler());
				Due_ManagersPool.AddManager(new RalvaRioFaxRigaHandler());
				
				//Managers
				Due_ManagersPool.AddManager(new Due_OrderManCentroProduzioneManager());
				Due_ManagersPool.AddManager(new Due_OrderManClientiManager());
				Due_ManagersPool.AddManager(new Due_OrderManUsersManager());
				Due_ManagersPool.AddManager(new Due_OrderManDocumentsManager());
				Due_ManagersPool.AddManager(new Due_OrderManComandaManager());
				Due_ManagersPool.AddManager(new Due_OrderManMoneyManager());
				Due_ManagersPool.AddManager(new Due_OrderManContiSeparatiManager());
				Due_ManagersPool.AddManager(new Due_OrderManSpostaRigheComandaManager());
				
				//Device Manager
				Due_ManagersPool.AddManager(new RalvaRioAntennaDriver());
				Due_ManagersPool.AddManager(new RalvaRioChannelDriver());
				Due_ManagersPool.AddManager(new RalvaRioDisplayDriver());
				Due_ManagersPool.AddManager(new RalvaRioDevicesManager());
				
				//Orderman
				Due_ManagersPool.AddManager(new Due_OrderManManagerMax());

				// Ends the application when the main window closes.
				ShutdownMode = System.Windows.ShutdownMode.OnMainWindowClose;

				// Reached only when every step above has succeeded, so the base Startup handling
				// never runs after a failed startup.
				base.OnStartup(e);
				if (_log.IsInfoEnabled)
					_log.Info("Application startup completed");
			}
			catch(Exception ex)
			{
				// _log can still be null here if the failure happened before log4net was
				// configured.
				MessageBox.Show("Errore di startup: " + ex.ToString(), "ERRORE", MessageBoxButton.OK, MessageBoxImage.Hand, MessageBoxResult.OK);
				if (_log != null)
					_log.Error("Errore di startup: ", ex);
			}
		}
		
		/// <summary>
		/// Handler passed to Due_SharedCatalogUtils.Initialize; it builds one multi-line message
		/// with a line for each part definition about to be added or removed, and skips the string
		/// building entirely when Info logging is off.
		/// </summary>
		private void catalog_Changing(object sender, ComposablePartCatalogChangeEventArgs e)
		{
			if (_log.IsInfoEnabled)
			{
				StringBuilder sb = new StringBuilder();
				
				e.AddedDefinitions.ToList().ForEach(
					p => sb.AppendLine("Adding to catalog: " + p.ToString())
				);
				
				e.RemovedDefinitions.ToList().ForEach(
					p => sb.AppendLine("Removing from catalog: " + p.ToString())
				);
				
				_log.InfoFormat(sb.ToString());
			}
		}
		
		/// <summary>
		/// Counterpart of catalog_Changing, raised after the catalog has changed; it logs the same
		/// kind of list in the past tense.
		/// </summary>
		private void catalog_Changed(object sender, ComposablePartCatalogChangeEventArgs e)
		{
			if (_log.IsInfoEnabled)
			{
				StringBuilder sb = new StringBuilder();
				
				e.AddedDefinitions.ToList().ForEach(
					p => sb.AppendLine("Added to catalog: " + p.ToString())
				);
				
				e.RemovedDefinitions.ToList().ForEach(
					p => sb.AppendLine("Removed from catalog: " + p.ToString())
				);
				
				_log.InfoFormat(sb.ToString());
			}
		}
		
		/// <summary>
		/// Registers three resource providers: BelneDexResources loaded by name, plus two resource
		/// assemblies resolved through it. It then adds three cultures: the default, en-US and
		/// de-DE. A missing assembly throws here and ends startup in the outer catch.
		/// </summary>
		private void SetupGlobalization()
		{
			if (_log.IsInfoEnabled)
				_log.Info("Initializing globalization ...");
			
			Assembly myAssembly = Assembly.Load("BelneDexResources");
			Due_LocalizationManager.LocalizationProviders.Add(new Due_ResourceFileProvider("BelneDexResources.Resources", myAssembly));
			Due_LocalizationManager.LocalizationProviders.Add(new Due_ResourceFileProvider("RalvaRioResources.Resources", Due_ReflectionUtils.LoadReferencedAssemblyResources(myAssembly, "RalvaRioResources.dll")));
			Due_LocalizationManager.LocalizationProviders.Add(new Due_ResourceFileProvider("MelviTroResources.Resources", Due_ReflectionUtils.LoadReferencedAssemblyResources(myAssembly, "MelviTroResources.dll")));

			Due_LocalizationManager.SupportedCultures.Add(Due_LocalizationInfo.DEFAULT_CULTURE);
			Due_LocalizationManager.SupportedCultures.Add(new CultureInfo("en-US"));
			Due_LocalizationManager.SupportedCultures.Add(new CultureInfo("de-DE"));
			
			if (_log.IsInfoEnabled)
				_log.InfoFormat("Initialized globalization with {0} supported culture", Due_LocalizationManager.SupportedCultures.Count);
		}
		
		private void SetupTheme(StartupEventArgs e)
		{
			if (_log.IsInfoEnabled)
				_log.Info("Initializing themes...");
			
			// A theme is loaded only when there is exactly one argument and it names an existing
			// file; for example, two arguments or a wrong path leave the default resources
			// unchanged. The file must parse as XAML with a ResourceDictionary root, otherwise the
			// cast throws.
			if (e.Args.Length == 1 && System.IO.File.Exists(e.Args[0]))
			{
				using (System.IO.FileStream stream = System.IO.File.OpenRead(e.Args[0]))
				{
					ResourceDictionary dictionary = (ResourceDictionary)System.Windows.Markup.XamlReader.Load(stream);
					Resources.MergedDictionaries.Add(dictionary);
				}
			}

			// The count covers every merged dictionary, including any from App.xaml, not only the
			// one loaded from the argument.
			if (_log.IsInfoEnabled)
				_log.InfoFormat("Initialized {0} themes", Resources != null && Resources.MergedDictionaries != null ? Resources.MergedDictionaries.Count : 0);
		}

		/// <summary>
		/// ExceptionObject need not be an Exception; in that case ex is null and the dialog shows
		/// only the handler name.
		/// </summary>
		private void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
		{
			Exception ex = e.ExceptionObject as Exception;
			
			try
			{
				if (_log != null)
					_log.Error("CurrentDomain_UnhandledException", ex);
			}
			catch (Exception tryLogEx)
			{
				// If logging itself fails, that failure is shown, and the original exception is
				// still shown below.
				System.Windows.MessageBox.Show("Non è stato possibile registrare l'errore nel file di log\r\n" + tryLogEx.ToString(), "Errore inatteso", MessageBoxButton.OK, MessageBoxImage.Hand);
			}
			
			if (ex != null)
				System.Windows.MessageBox.Show(ex.ToString(), "Errore inatteso", MessageBoxButton.OK, MessageBoxImage.Hand);
			else
				System.Windows.MessageBox.Show("CurrentDomain_UnhandledException", "Errore inatteso", MessageBoxButton.OK, MessageBoxImage.Hand);
		}

		/// <summary>
		/// Handled is set first so the dispatcher keeps the application running after the error is
		/// reported. The exception is written over the last-error log file, and the path is shown;
		/// if that write fails, the full details go into the dialog instead.
		/// </summary>
		void App_DispatcherUnhandledException(object sender, System.Windows.Threading.DispatcherUnhandledExceptionEventArgs e)
		{
			e.Handled = true;
			
			try
			{
				if (_log != null)
					_log.Error("App_DispatcherUnhandledException");
				
				if (e != null && e.Exception != null)
				{
					if (_log != null)
						_log.Error("Error = ", e.Exception);
				
					string lasterrorlog = Due_LogUtils.GetLastErrorLogLocation().FullName;
				
					try
					{
						System.IO.File.WriteAllText(lasterrorlog, "ERROR (" + DateTime.Now + "):" + Environment.NewLine + e.Exception.ToString());
						System.Windows.MessageBox.Show("E' stato rilevato un errore inatteso. Una registrazione dell'errore è stata salvata nel file\r\n" + lasterrorlog);
					}
					catch
					{
						System.Windows.MessageBox.Show("E' stato rilevato un errore inatteso.\r\nNon è stato possibile registrare l'errore nel file " + lasterrorlog + "\r\n.Dettagli dell'errore:\r\n" + e.Exception.ToString());
					}
				}
				else
				{
					System.Windows.MessageBox.Show("E' stato rilevato un errore inatteso.\r\nNon è stato possibile registrare l'errore");
				}
			}
			catch(Exception ex)
			{
				// Last resort if reporting the original exception throws, for example when
				// resolving the log location fails.
				MessageBox.Show("Errore durante la gestione di un'eccezione imprevista: " + ex.ToString(), "ERRORE", MessageBoxButton.OK, MessageBoxImage.Hand, MessageBoxResult.OK);
				if (_log != null)
					_log.Error("Errore durante la gestione di un'eccezione imprevista: ", ex);
			}
		}

		/// <summary>
		/// Base exit handling and the shutdown log run first; Due_ProcessUtils.KillSelfByName is
		/// the final step, so any new exit work belongs before it.
		/// </summary>
		protected override void OnExit(ExitEventArgs e)
		{
			base.OnExit(e);
			Due_LogUtils.LogShutdown();
			if (_log != null && _log.IsInfoEnabled)
				_log.Info("OnExit");
			
			Due_ProcessUtils.KillSelfByName(false);
		}
	}
}
