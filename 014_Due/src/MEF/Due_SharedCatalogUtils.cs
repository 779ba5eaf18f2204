/*
 * Builds the shared MEF catalog. It attaches logging handlers and the caller's handlers to a new
 * AggregateCatalog, then loads every Due*.dll under the application directory into it as an
 * assembly catalog. Finally it publishes the catalog through Due_SharedCatalogContainer.Catalog.
 * Assemblies that fail to load are logged and skipped, so one bad file does not stop the scan.
 */
using System;
using System.ComponentModel.Composition.Hosting;
using log4net;
using Due.Utils;
using System.Linq;
using System.ComponentModel.Composition.Primitives;
using System.Windows;

namespace Due.MEF
{
	public static class Due_SharedCatalogUtils
	{
		private static ILog _log = log4net.LogManager.GetLogger(typeof(Due_SharedCatalogUtils));
	
		public static void Initialize(EventHandler<ComposablePartCatalogChangeEventArgs> catalogChanging,
	                              EventHandler<ComposablePartCatalogChangeEventArgs> catalogChanged)
		{
			if (_log.IsDebugEnabled)
				_log.Debug("Initializing catalog and contaner...");

			AggregateCatalog catalog = new AggregateCatalog();
			// Handlers are attached before any assembly is added, so each later Catalogs.Add
			// raises Changing and Changed and every added definition can be logged; the defaults
			// are attached ahead of the caller's.
			catalog.Changed += DefaultCatalogChanged;
			if (catalogChanged != null)
				catalog.Changed += catalogChanged;

			catalog.Changing += DefaultCatalogChanging;
			if (catalogChanging != null)
				catalog.Changing += catalogChanging;

			System.IO.FileInfo exeDirectoryInfo = new System.IO.FileInfo(Due_ReflectionUtils.GetApplicationAssembly().Location);

			var dirPath = exeDirectoryInfo.Directory.FullName;

			if (_log.IsDebugEnabled)
				_log.Debug("Initializing catalog from " + dirPath);

			// The search covers the application assembly's directory and all its subdirectories,
			// matching only file names that start with Due and end in .dll.
			string[] assemblyList = System.IO.Directory.GetFiles(dirPath, "Due*.dll", System.IO.SearchOption.AllDirectories);
			foreach (string assemblyPath in assemblyList)
			{
				try
				{
					string path = assemblyPath;

					// Skips a path already present as an AssemblyCatalog, comparing it against the
					// loaded assembly's CodeBase while ignoring case.
					bool alreadyIn = catalog.Catalogs.Any(c => c is AssemblyCatalog && path.Equals(((AssemblyCatalog)c).Assembly.CodeBase, StringComparison.InvariantCultureIgnoreCase));
					if (alreadyIn)
					{
						_log.Info("Assembly '" + path + "'was already loaded and will be skipped");
						continue;
					}

					if (_log.IsDebugEnabled)
						_log.Debug("Loading assembly " + path);

					var assembly = System.Reflection.Assembly.LoadFile(path);
					AssemblyCatalog assemblyCatalog = new AssemblyCatalog(assembly);
					catalog.Catalogs.Add(assemblyCatalog);
				}
				catch (System.BadImageFormatException badImageException)
				{
					// BadImageFormatException, raised for files that are not valid .NET
					// assemblies, is logged separately from other failures; both keep the loop
					// running.
					_log.Warn("Initialize (BadImageFormatException): Failed loading assembly " + assemblyPath, badImageException);
				}
				catch (Exception ex)
				{
					_log.Warn("Initialize (Exception): Failed loading assembly " + assemblyPath, ex);
				}
			}

			if (_log.IsDebugEnabled)
				_log.Debug("All assemblies loaded from path " + dirPath);

			// Published only after the scan finishes, so consumers of Due_SharedCatalogContainer
			// see the catalog with all loadable assemblies already added.
			Due_SharedCatalogContainer.Catalog = catalog;

			if (_log.IsDebugEnabled)
				_log.Debug("Initialized catalog and contaner");
		}

		private static void DefaultCatalogChanging(object sender, ComposablePartCatalogChangeEventArgs e)
		{
			// Builds the message only when debug logging is on, with one line per added or removed
			// definition, and logs it once only if some definition changed. DefaultCatalogChanged
			// does the same after the change.
			if (_log.IsDebugEnabled)
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder();
				bool somethingChanged = false;

				e.AddedDefinitions.ToList().ForEach(p => { sb.AppendLine("Adding definition: " + p.ToString()); somethingChanged = true; });
				e.RemovedDefinitions.ToList().ForEach(p => { sb.AppendLine("Removing definition: " + p.ToString()); somethingChanged = true; });

				if (somethingChanged)
					_log.DebugFormat(sb.ToString());
			}
		}

		private static void DefaultCatalogChanged(object sender, ComposablePartCatalogChangeEventArgs e)
		{
			if (_log.IsDebugEnabled)
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder();
				bool somethingChanged = false;

				e.AddedDefinitions.ToList().ForEach(p => { sb.AppendLine("Added definition: " + p.ToString()); somethingChanged = true; });
				e.RemovedDefinitions.ToList().ForEach(p => { sb.AppendLine("Removed definition: " + p.ToString()); somethingChanged = true; });
				if (somethingChanged)
					_log.DebugFormat(sb.ToString());
			}
		}

	}
}
