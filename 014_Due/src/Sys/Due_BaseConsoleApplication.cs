#region Using Directives

using System;
using System.Threading;
using System.Windows;
using System.Windows.Threading;
using Due.Utils;
using log4net;
using Due.MEF;
using System.Reflection;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.Linq;
using System.Globalization;
using Due.Globalization;
using System.IO;
using System.Collections;

#endregion

namespace Due.Sys
{
   /// <summary>
   /// Costituisce la classe-base di un'applicazione console.
   /// Questa classe implementa automaticamente i metodi e i comportamenti base di Due.CMS
   /// Si occupa di inizializzare le impostazioni predefinite come il log, e difendere l'applicazione
   /// da possibili errori (effettuando il log di eccezioni non gestite)
   /// </summary>
   /// <status>Reviewed ONLY if overriden method are not reviewed</status>
   public abstract class Due_BaseConsoleApplication : Due_IInitialize<string[]>, Due_ICommand
   {
      private static ILog _log;

      /// <summary>
      /// Gets the Mef container used by this instance
      /// </summary>
      protected CompositionContainer MefContainer
      {
         get;
         private set;
      } // MefContainer

      /// <summary>
      /// Gets the parameters passed to this console application at its startup
      /// </summary>
      /// <history revision="11/02/2011">Documentazione</history>
      protected Hashtable StartupParameters
      {
         get;
         private set;
      } // StartupParameters

      #region IInitialize Members

      /// <summary>
      /// Inizializza gli elementi fondamentali del sistema
      /// </summary>
      /// <param name="args">The args.</param>
      /// <history revision="16/08/2010">Commento</history>
      public virtual void Initialize(string[] args)
      {
         // Parse the startup parameters
         StartupParameters = Due_ApplicationArgumentsUtils.Parse(args);

         // Set the call for intercepting uncaught exceptions
         AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(CurrentDomain_UnhandledException);
         Dispatcher.CurrentDispatcher.UnhandledException += App_DispatcherUnhandledException;

         Due_LogUtils.LogStartup();

         // Initialize the Log Environment for tracing errors and messages
         // This SHOULDN'T THROW any exceptions
         try
         {
            // Preliminary configure of Log4Net
            log4net.Config.XmlConfigurator.Configure();

            // Create the global log
            _log = LogManager.GetLogger(GetType());

            // log to console
            if (_log.IsInfoEnabled) _log.Info("Application startup...");

            // log startup parameters
            _log.Info("StartupParameters:\r\n" + Due_CollectionUtils.ToDelimetedString(StartupParameters, "\r\n"));

            // Before calling anything else, Initialize the settings
            if (_log.IsInfoEnabled) _log.Info("Initializing settings...");
            InitializeSettings();
            if (_log.IsInfoEnabled) _log.Info("Initialized settings");

            SetupGlobalization();
         }
         catch (Exception ex)
         {
            HandleErrorCondition(_log, "ERRORE (FASE 1)", "Errore di startup durante l'inizializzazione preliminare", ex);
            return;
         } // try
         try
         {
            // Now starts the MEF engine initialization
            Due_SharedCatalogUtils.Initialize(catalog_Changing, catalog_Changed);
         }
         catch (Exception ex)
         {
            HandleErrorCondition(_log, "ERRORE (FASE 2)", "Errore di startup durante la rilevazione automatica dei componenti MEF", ex);
            return;
         } // try

         try
         {
            // Execute the composition
            MefContainer = Due_SharedCatalogContainer.ComposeParts(this);
         }
         catch (Exception ex)
         {
            HandleErrorCondition(_log, "ERRORE (FASE 3)", "Errore di startup durante la composizione MEF", ex);
            return;
         } // try

         // By this point all the MEF importations of this instance (and MEF parts) are resolved

         // Initialize the base services (which depend upon MEF imports)
         _log.Debug("Initializing base services...");
         InitializeBaseServices();
         _log.Debug("Base services initialized");

         // Show a message
         if (_log.IsInfoEnabled) _log.Info("Application startup completed");
      }

      /// <summary>
      /// Initializes the base services.
      /// </summary>
      /// <history revision="29/10/2010">Baseline</history>
      protected virtual void InitializeBaseServices()
      {
      }
      #endregion

      private void catalog_Changing(object sender, ComposablePartCatalogChangeEventArgs e)
      {
         // Delegate the change of the catalog
         ExecuteCatalogChanging(sender, e);
      }

      private void catalog_Changed(object sender, ComposablePartCatalogChangeEventArgs e)
      {
         // Delegate the change of the catalog
         ExecuteCatalogChanged(sender, e);
      }


      /// <summary>
      /// Executes the function which is about to be called on a catalog changing
      /// </summary>
      /// <history revision="11/02/2011">Uso dei parametri del changing event</history>
      protected virtual void ExecuteCatalogChanging(object sender, ComposablePartCatalogChangeEventArgs e)
      {
      }

      /// <summary>
      /// Executes the function which is about to be called on a catalog changed
      /// </summary>
      protected virtual void ExecuteCatalogChanged(object sender, ComposablePartCatalogChangeEventArgs e)
      {
      }

      /// <summary>
      /// Sets up the globalization.
      /// </summary>
      /// <history revision="04/08/2010">Uso di DEFAULT_CULTURE per default specializzato it-IT</history>
      protected virtual void SetupGlobalization()
      {
         // Load the default culture information
         if (_log.IsInfoEnabled) _log.Info("Initializing globalization ...");
         if (_log.IsInfoEnabled) _log.InfoFormat("Current culture = {0}", CultureInfo.CurrentCulture);
         if (_log.IsInfoEnabled) _log.InfoFormat("Current UI culture = {0}", CultureInfo.CurrentUICulture);
         if (_log.IsInfoEnabled) _log.InfoFormat("Thread Current culture = {0}", Thread.CurrentThread.CurrentCulture);
         if (_log.IsInfoEnabled) _log.InfoFormat("Thread Current UI culture = {0}", Thread.CurrentThread.CurrentUICulture);
         Assembly entryAssembly = Due_ReflectionUtils.GetApplicationAssembly();
         if (entryAssembly != null)
         {
            string assemblyName = entryAssembly.GetName().Name + "Resources";
            if (File.Exists(Path.Combine(Path.GetDirectoryName(entryAssembly.Location), assemblyName + ".dll")))
            {
               Assembly theAssembly = Assembly.Load(assemblyName);
               string className = assemblyName + ".Resources";
               Due_LocalizationManager.LocalizationProviders.Add(new Due_ResourceFileProvider(className, theAssembly));
            }
         }
         else
         {
            _log.Warn("No entry assembly found. Resources loading will be skipped for entry assembly");
         }

         // Foreach other assembly file found in the current entry directory, if it's prefixed
         // with Due, try to load the resources (if any)
         LoadOtherResourcesInFolder();

         Due_LocalizationManager.SupportedCultures.Add(Due_LocalizationInfo.DEFAULT_CULTURE);
         Due_LocalizationManager.SupportedCultures.Add(new CultureInfo("en-US"));

         if (_log.IsInfoEnabled) _log.InfoFormat("Initialized globalization with {0} supported culture", Due_LocalizationManager.SupportedCultures.Count);
      }

      /// <summary>
      /// Loads the other resources file inside the folder of this executable
      /// </summary>
      /// <history revision="06/08/2010">Baseline</history>
      protected virtual void LoadOtherResourcesInFolder()
      {
         _log.Debug("Loading other resources in entry assembly folder...");
         Assembly entryAssembly = Due_ReflectionUtils.GetApplicationAssembly();
         if (entryAssembly != null)
         {
            // Foreach other assembly file found in the current entry directory, if it's prefixed
            // with Due, try to load the resources (if any)
            FileInfo executableFileInfo = new FileInfo(entryAssembly.Location);
            FileInfo[] dueAssemblyFiles = executableFileInfo.Directory.GetFiles("Due*.dll", SearchOption.TopDirectoryOnly);

            foreach (FileInfo dueAssemblyFile in dueAssemblyFiles)
            {
               // Skip the entry assembly found
               if (dueAssemblyFile.FullName == executableFileInfo.FullName) continue;

               // Searche for resources
               string baseResourceName = dueAssemblyFile.Name.Replace(".dll", "");
               Due_LocalizationManager.LoadAssemblyResourcesByBaseName(baseResourceName);
            } // foreach
            _log.Debug("Other resources in entry assembly folder successfully loaded");
         }
         else
         {
            _log.Warn("No entry assembly found. Other resources loading will be skipped for entry assembly");
         }
      }

      private void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
      {
         Exception exception = e.ExceptionObject as Exception;

         // First try to register the unexpected error
         try
         {
            if (_log != null) _log.Error("CurrentDomain_UnhandledException", exception);
         }
         catch (Exception loggingException)
         {
            HandleErrorCondition(null, "Errore inatteso", "Non è stato possibile registrare l'errore nel file di log", loggingException);
         }

         // Then display the message box
         HandleErrorCondition(_log, "Errore inatteso", exception.Message, exception);
      }

      private void App_DispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
      {
         e.Handled = true;
         try
         {
            // First notify that an error occurred
            if (_log != null) _log.Error("App_DispatcherUnhandledException");

            // Then register the error
            if (e != null && e.Exception != null)
            {
               if (_log != null) _log.Error("Error = ", e.Exception);

               string location = Due_LogUtils.GetLastErrorLogLocation().FullName;

               // Then inform the user of an error, and provide the contact
               // information
               try
               {
                  System.IO.File.WriteAllText(location, e.Exception.ToString());

                  HandleErrorCondition(_log,
                     "E' stato rilevato un errore inatteso.", "Una registrazione dell'errore è stata salvata nel file\r\n" + location,
                     e.Exception);

               }
               catch
               {
                  HandleErrorCondition(_log,
                     "E' stato rilevato un errore inatteso.", "Non è stato possibile registrare l'errore nel file\r\n" + location,
                     e.Exception);
               }
            }
            else
            {
               HandleErrorCondition(_log,
                  "E' stato rilevato un errore inatteso.", "Non è stato possibile registrare l'errore",
                  e.Exception);
            }
         }
         catch (Exception ex)
         {
            HandleErrorCondition(_log, "Errore", "Errore durante la gestione di un'eccezione imprevista: ", ex);
         }
      }

      /// <summary>
      /// Handles the error condition.
      /// </summary>
      /// <param name="_log">The _log.</param>
      /// <param name="title">The title.</param>
      /// <param name="description">The description.</param>
      /// <param name="exception">The exception.</param>
      protected abstract void HandleErrorCondition(ILog _log, string title, string description, Exception exception);

      /// <summary>
      /// Initializes the settings.
      /// </summary>
      protected abstract void InitializeSettings();

      #region Public Functions

      /// <summary>
      /// Contiene la logica di esecuzione dell'utility - Deve gestire in propio i casi di eccezione come ad esempio registrare
      /// questi ultimi e di seguito chiamare il metodo HandleErrorCondition con le informazioni di errore
      /// </summary>
      public abstract void Execute();

      #endregion
   }
}
