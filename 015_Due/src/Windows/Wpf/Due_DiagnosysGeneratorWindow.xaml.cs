/*
 * Runs a set of diagnostic file generators against an assembly descriptor and writes their output
 * into a new subfolder of DiagnosysFolderPath. Each generator is added as a checkbox in
 * DiagnosticsListSP. On Execute, GenerateAllDiagnostics walks those checkboxes, reads each
 * generator back from the checkbox Tag, and runs it with the descriptor and a folder named after
 * the current tick count. It writes one progress line per generator into the read-only log box.
 * The four built-in generators are added during initialization, so ClearDiagnosysGenerators only
 * has an effect after the window is constructed.
 */
using Due.Sys;
using Due.Sys.Diagnosys;
using Due.Utils;
using Due.Windows.Wpf;
using log4net;
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Windows.Controls;

namespace Due.Windows.Wpf
{
   /// <summary>
   ///  Represents a window that can analyse an assembly and produce
   ///  diagnosys reports
   /// </summary>
   public partial class Due_DiagnosysGeneratorWindow : Due_BaseWindow
   {
      /// <summary>
      /// One logger shared by every instance of this window, used for both file logging and the
      /// error message boxes.
      /// </summary>
      private static ILog _log = LogManager.GetLogger(typeof(Due_DiagnosysGeneratorWindow));

      private DirectoryInfo _diagnosysDirectory;
      private List<Due_IDiagnosticFileGenerator> _generators = new List<Due_IDiagnosticFileGenerator>();
      private Due_IAssemblyDescriptor _descriptor;

      /// <summary>
      /// The folder holding one subfolder per diagnosys run: "Diagnosys" beside the application.
      /// </summary>
      public string DiagnosysFolderPath
      {
         get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Diagnosys"); }
      }


      /// <summary>
      /// The descriptor is passed unchanged to every generator on each run.
      /// </summary>
      public Due_DiagnosysGeneratorWindow(Due_IAssemblyDescriptor descriptor)
      {
         // InitializeComponent raises OnInitialized, so the built-in generators are already listed
         // before the null check below runs.
         InitializeComponent();
         if (descriptor == null)
            throw new ArgumentNullException("descriptor", "Cannot open a diagnostic window without a valid descriptor");
         _descriptor = descriptor;
      }

      /// <summary>
      /// Registers the four built-in generators, all checked by default, once the XAML has loaded
      /// and DiagnosticsListSP exists.
      /// </summary>
      protected override void OnInitialized(EventArgs e)
      {
         base.OnInitialized(e);
         AddDiagnosysGenerator(new Due_AssemblyEnvironmentInfoFileGenerator(), true);
         AddDiagnosysGenerator(new Due_AssemblyDescriptorDiagnosticFileGenerator(), true);
         AddDiagnosysGenerator(new Due_CompressedConfigurationBackupsFolderDiagnosticFileGenerator(), true);
         AddDiagnosysGenerator(new Due_CompressedLogFolderDiagnosticFileGenerator(), true);
      }

      /// <summary>
      /// Aggiunge un generatore di diagnosys
      /// </summary>
      /// <param name="generator">Il generatore</param>
      /// <param name="enabledByDefault">Indica che il generatore è abilitato di default</param>
      public void AddDiagnosysGenerator(Due_IDiagnosticFileGenerator generator, bool enabledByDefault)
      {
         if (generator == null)
            throw new ArgumentNullException("generator", "Cannot add a null diagnostic file generator");

         // The generator object goes along with the checkbox because GenerateAllDiagnostics later
         // reads it back from each child's Tag.
         Due_WPFUtils.AddNewCheckBox(DiagnosticsListSP.Children, generator.Name, generator, enabledByDefault, generator.Description);
      }

      /// <summary>
      /// Clears the generators list
      /// </summary>
      public void ClearDiagnosysGenerators()
      {
         // Removes every checkbox, so a run executes nothing until generators are added again.
         DiagnosticsListSP.Children.Clear();
      }

      /// <summary>
      /// Genera i diagosys
      /// </summary>
      private void GenerateAllDiagnostics()
      {
         // Each run starts with an empty log, so the box shows only the latest run.
         ClearLog();
         _diagnosysDirectory = new DirectoryInfo(Path.Combine(DiagnosysFolderPath, DateTime.Now.Ticks.ToString()));

         // Creates the parent folder first, so the per-run subfolder can be created beneath it.
         if (!Directory.Exists(DiagnosysFolderPath))
            Directory.CreateDirectory(DiagnosysFolderPath);

         DateTime n = DateTime.Now;
         // Ticks count 100-nanosecond intervals, so two runs at different instants get different
         // folder names.
         DirectoryInfo currentReportDirectory = new DirectoryInfo(Path.Combine(DiagnosysFolderPath, n.Ticks.ToString()));

         try
         {
            if (!currentReportDirectory.Exists)
               currentReportDirectory.Create();
         }
         catch (Exception ex)
         {
            // If the folder cannot be created, the error is shown and no generator runs.
            Due_WPFUtils.GuiErrorMessageBox(_log, "Error", "Cannot create the diagnosys directory " + currentReportDirectory.FullName, ex);
            return;
         }

         List<string> reportFiles = new List<string>();
         // Every checkbox is cast to CheckBox, and children whose Tag is not a generator are
         // passed over.
         foreach (CheckBox checkBox in DiagnosticsListSP.Children)
         {
            Due_IDiagnosticFileGenerator generator = checkBox.Tag as Due_IDiagnosticFileGenerator;
            if (generator != null)
            {
               // Each generator has its own try block, so one failure writes an ERROR line and the
               // loop continues with the next generator.
               try
               {
                  // No line break is written here, so the result text finishes the same log line
                  // as the generator name.
                  AppendLog(generator.Name + "...", false);
                  this.InvalidateVisual();

                  FileInfo reportFile = generator.Execute(_descriptor, currentReportDirectory);
                  reportFiles.AddFilePathIfExists(reportFile);

                  AppendLog(Due_StringUtils.OK, true);
               }
               catch (Exception ex)
               {
                  AppendLog("ERROR: " + ex.ToString(), true);
               }

               this.InvalidateVisual();
            }
         }
      }

      /// <summary>
      /// Concatenates onto the existing Text, so output grows through the run until ClearLog resets
      /// it.
      /// </summary>
      private void AppendLog(string txt, bool appendEndLine)
      {
         LogLBL.Text += txt;
         if (appendEndLine)
            LogLBL.Text += Environment.NewLine;
      }

      private void ClearLog()
      {
         LogLBL.Text = string.Empty;
      }

      #region Event handlers
      /// <summary>
      /// Exceptions from individual generators are caught inside the loop and only reach the log
      /// box. Anything else escaping the run is logged and shown in a message box here.
      /// </summary>
      private void ExecuteBTN_Click(object sender, RoutedEventArgs e)
      {
         try
         {
            GenerateAllDiagnostics();
         }
         catch (Exception ex)
         {
            _log.Error(ex);
            Due_WPFUtils.GuiErrorMessageBox(_log, "Error", "Impossibile eseguire l'analisi diagnostica" + Environment.NewLine, ex);
         }
      }

      /// <summary>
      /// Copies the whole log text and then closes the window. If SetText throws, Close is not
      /// reached and the error is logged and shown instead.
      /// </summary>
      private void clipboardCopyBTN_Click(object sender, RoutedEventArgs e)
      {
         try
         {
            Clipboard.SetText(LogLBL.Text);
            Close();
         }
         catch (Exception ex)
         {
            _log.Error(ex);
            Due_WPFUtils.GuiErrorMessageBox(_log, "Error", "Impossibile chiudere la finestra", ex);
         }
      }
      #endregion

      private void okBTN_Click(object sender, RoutedEventArgs e)
      {
         try
         {
            this.Close();
         }
         catch (Exception ex)
         {
            _log.Error(ex);
            Due_WPFUtils.GuiErrorMessageBox(_log, "Error", "Unexpected error", ex);
         }
      }
   }
}
