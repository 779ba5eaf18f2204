/*
 * Builds the application-menu entries and the plugin command buttons of a WPF ribbon. Every
 * application-menu entry carries a fixed string in its Tag, and each Add method first looks the
 * entry up by that Tag through Due_RibbonBarUtils, so calling a method twice never adds a second
 * copy. Theme and culture entries sit under root items that are created on demand; their check
 * marks are kept in step with Due_ThemeManager and Due_LocalizationManager, both by their click
 * handlers and by the Bind methods. Plugin components go into a two-level tree. The Group0 and
 * Group1 export metadata choose a RibbonTab and a RibbonGroup, and each method marked with
 * Due_CommandDelegateAttribute becomes a RibbonButton whose Tag is a Due_GuiCommandDefinition.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Policy;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Due.Events;
using Due.Globalization;
using Due.MEF;
using Due.Sys;
using Due.Utils;
using Due.Windows.Forms;
using Due.Windows.Wpf.Themes;
using log4net;
using System.Windows.Controls.Ribbon;
using Microsoft.Win32;

namespace Due.Windows.Wpf.RibbonBar
{
    /// <summary>
    /// The default implementation of <see cref="Due_IRibbonBarBuilder"/>
    /// </summary>
    [Export(typeof(Due_IRibbonBarBuilder))]
    [PartCreationPolicy(CreationPolicy.Shared)]
    public sealed class Due_RibbonBarBuilder : Due_BaseManager, Due_IRibbonBarBuilder
    {
        /// <summary>
        /// One static logger for the whole class. It records theme failures and traces each step of
        /// plugin insertion, writing nothing when the level is disabled.
        /// </summary>
        private static ILog _log = LogManager.GetLogger(typeof(Due_RibbonBarBuilder));

        /// <summary>
        /// Adds a new close button of the app menu for closing the application.
        /// The new close button is first looked for
        /// on the ribbon application menu. If not found,
        /// a new one is created.
        /// No new close buttons are created if one exists (a close
        /// button being identified by its <see cref="FrameworkElement.Tag"/> property
        /// equal to "CloseApplication".
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add the close button</param>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="ribbon"/> parameter is a null reference</exception>
        public void AddCloseButton(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create closing menu item to a null ribbon bar");
            }

            // The Tag value is the only identity of this entry. Lookup and creation must use the
            // same constant, or every call would add another Exit item.
            const string CLOSEBUTTON_TAG = "CloseApplication";

            // This runs before ribbon.ApplicationMenu is read, so the lookup below and the later
            // Items.Add both have a menu to work on.
            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);

            RibbonApplicationMenuItem closeMih = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, CLOSEBUTTON_TAG);

            // If an item with this Tag already exists, it is left untouched, including its header,
            // image and handlers.
            if (closeMih == null)
            {
                closeMih = new RibbonApplicationMenuItem();

                closeMih.Header = GetLocalizedString("CloseApplicationHeader");
                closeMih.ToolTip = GetLocalizedString("CloseApplicationToolTip");
                closeMih.Tag = CLOSEBUTTON_TAG;
                closeMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/Exit_64x64.png"));

                closeMih.CanAddToQuickAccessToolBarDirectly = true;
                // The clicked item is stored in the static CloseCommandSender before the main
                // window closes. Any code that reads that property while the window is closing
                // therefore sees this menu item as the sender.
                closeMih.Click += delegate(object sender, RoutedEventArgs e)
                                  {
                                      // close the application
                                      Due_ApplicationStaticEnvironment.CloseCommandSender = sender;
                                      Application.Current.MainWindow.Close();
                                  };
                // The item is appended, so its place in the menu depends on the order in which the
                // Add methods are called.
                ribbon.ApplicationMenu.Items.Add(closeMih);
            }
        }

        /// <summary>
        /// Adds a new diagnosys button of the app menu for running a diagnosys.
        /// The new diagnosys button is first looked for
        /// on the ribbon application menu. If not found,
        /// a new one is created.
        /// No new diagnosys buttons are created if one exists (a diagnosys
        /// button being identified by its <see cref="FrameworkElement.Tag"/> property
        /// equal to "Diagnosys".
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add the diagnosys button</param>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="ribbon"/> parameter is a null reference</exception>
        public void AddDiagnosysButton(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create diagnosys menu item to a null ribbon bar");
            }

            const string DIAGNOSYS_TAG = "Diagnosys";

            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);

            // Same tag-based lookup as the close button. A Diagnosys entry that already exists
            // keeps its own handler and no second one is attached.
            RibbonApplicationMenuItem diagnosysMih = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, DIAGNOSYS_TAG);

            if (diagnosysMih == null)
            {
                diagnosysMih = new RibbonApplicationMenuItem();

                diagnosysMih.Header = GetLocalizedString("DiagnosysHeader");
                diagnosysMih.ToolTip = GetLocalizedString("DiagnosysToolTip");
                diagnosysMih.Tag = DIAGNOSYS_TAG;
                diagnosysMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/Due_DiagnosysResult_Succeeded.png"));

                diagnosysMih.CanAddToQuickAccessToolBarDirectly = true;
                // Any exception thrown while building or showing the diagnosis window is caught
                // here and shown in a Due_ErrorWindow, so it does not escape the click handler.
                diagnosysMih.Click += delegate(object sender, RoutedEventArgs e)
                                      {
                                          // run the diagnosys
                                          try
                                          {
                                              // The descriptor of the executing assembly is built
                                              // fresh on every click and passed to the modal
                                              // diagnosis window.
                                              Due_ExecutingAssemblyDescriptor xad = new Due_ExecutingAssemblyDescriptor();
                                              Due_DiagnosysGeneratorWindow dgw = new Due_DiagnosysGeneratorWindow(xad);
                                              dgw.ShowDialog();
                                          }
                                          catch (Exception ex)
                                          {
                                              Due_ErrorWindow window = new Due_ErrorWindow();
                                              window.ShowError("Diagnosi fallita", "Impossibile portare a termine la diagnosi richiesta", ex);
                                          }

                                      };

                ribbon.ApplicationMenu.Items.Add(diagnosysMih);

            }
        }

        /// <summary>
        /// Utility method copying an input stream to the specified output stream
        /// </summary>
        /// <param name="input">The input stream</param>
        /// <param name="output">The output stream</param>
        public static void CopyStream(Stream input, Stream output)
        {
            // The 8192-byte buffer is reused for every read, so memory use stays constant whatever
            // the stream length.
            byte[] buffer = new byte[8192];

            int count;
            // Read returns 0 only at end of stream, so the loop copies everything. For 20,000
            // bytes it writes 8192, 8192 and 3616 bytes, then stops. Neither stream is flushed,
            // closed or repositioned here; the caller owns both.
            while ((count = input.Read(buffer, 0, buffer.Length)) > 0)
            {
                output.Write(buffer, 0, count);
            }
        }

        /// <summary>
        /// Adds a new remote desktops (teleassistenza) button of the app menu for starting the remote desktop software.
        /// The new remote desktop button is first looked for
        /// on the ribbon application menu. If not found,
        /// a new one is created, and populated with various possible choice.
        /// No new remote desktop buttons are created if one exists (a diagnosys
        /// button being identified by its <see cref="FrameworkElement.Tag"/> property
        /// equal to "RemoteDesktops".
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add the remote desktop button</param>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="ribbon"/> parameter is a null reference</exception>
        public void AddRemoteDesktopsButton(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create remote desktops menu item to a null ribbon bar");
            }

            const string REMOTEDESKTOPS_TAG = "RemoteDesktops";

            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);
            // The entry needs the application's resources folder, so on a host whose Application
            // is not a Due_BaseWpfApplication the method quietly adds nothing.
            Due_BaseWpfApplication application = Application.Current as Due_BaseWpfApplication;
            if (application == null) return;
            DirectoryInfo dir = application.GetResourcesFolder("RemoteDesktop");
            // No entry is created when the RemoteDesktop folder is missing, absent or empty. The
            // check counts files of any kind, while only *.exe files become children below. A
            // folder with files but no executables still gets the root entry, with no sub-items.
            if (dir == null || !dir.Exists || dir.GetFiles().Length == 0) return;
            
            // The lookup comes after the folder checks. When the folder is missing, an entry added
            // by an earlier call is kept but no new one is made.
            RibbonApplicationMenuItem remoteDesktopsMih = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, REMOTEDESKTOPS_TAG);

            if (remoteDesktopsMih != null)
            {
                return;
            }
            
            remoteDesktopsMih = new RibbonApplicationMenuItem();

            remoteDesktopsMih.Header = GetLocalizedString("RemoteDesktopsHeader");
            remoteDesktopsMih.ToolTip = GetLocalizedString("RemoteDesktopsToolTip");
            remoteDesktopsMih.Tag = REMOTEDESKTOPS_TAG;
            remoteDesktopsMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/Net.png"));

            remoteDesktopsMih.CanAddToQuickAccessToolBarDirectly = true;
            // The root is added to the menu before its children are built. Children are then added
            // straight to remoteDesktopsMih.Items.
            ribbon.ApplicationMenu.Items.Add(remoteDesktopsMih);

            // Executables are listed by name, so file naming alone decides the order of the
            // sub-items.
            var files = dir.GetFiles("*.exe");
            foreach (var f in files.OrderBy(f=>f.Name))
            {
                RibbonApplicationMenuItem rdmi = new RibbonApplicationMenuItem();
                // The extension text is removed and the rest is split on underscores. For
                // "2_FullControl.exe" this gives the parts "2" and "FullControl".
                var bits = f.Name.Replace(f.Extension, string.Empty).Split('_');
                var von = 0;
                // The numbered header is used only when there are at least two parts and the first
                // is an integer. "2_FullControl" gives von = 2 plus the phrase form of
                // "FullControl". Only the first two parts are used, so any later parts are
                // dropped.
                if (bits != null && bits.Length > 1 && int.TryParse(bits[0], out von))
                {
                    var vmode = bits[1].FromCamelCasingToPhrase();
                    rdmi.Header = string.Format("Modalità {0} ({1})", von, vmode);
                }
                else
                {
                    // Names without a numeric prefix, such as "Viewer.exe", use the whole base
                    // name converted from camel casing.
                    rdmi.Header = string.Format((f.Name.Replace(f.Extension, string.Empty)).FromCamelCasingToPhrase());
                }
                // The full path serves as tooltip, and the FileInfo goes into Tag, where the click
                // handler reads it back.
                rdmi.ToolTip = f.FullName;
                rdmi.Tag = f;
                // The icon comes from the executable itself and is set only when one is returned.
                var ico = Icon.ExtractAssociatedIcon(f.FullName);
                if (ico != null)
                {
                    using (ico)
                    {
                        rdmi.ImageSource = ico.ToImageSource();
                    }
                }

                // The handler reads the file from the per-iteration rdmi item, not from the loop
                // variable, so each sub-item launches its own executable.
                rdmi.Click += delegate(object sender, RoutedEventArgs e)
            {
                try
                {
                    // UseShellExecute true starts the file through the Windows shell. Dispose only
                    // releases the Process object; the launched program keeps running.
                    FileInfo fi = rdmi.Tag as FileInfo;
                    Process appto = new Process();
                    appto.StartInfo.FileName = fi.FullName;
                    appto.StartInfo.UseShellExecute = true;
                    appto.StartInfo.RedirectStandardOutput = false;
                    appto.Start();
                    appto.Dispose();
                }
                catch (Exception ex)
                {
                    Due_ErrorWindow window = new Due_ErrorWindow();
                    // Failures, such as a file removed after the menu was built, are reported with
                    // the item's Tag, which is the FileInfo, appended to the message.
                    window.ShowError("Lancio teleassistenza fallito", "Impossibile lanciare la teleassistenza " + ((RibbonApplicationMenuItem)sender).Tag, ex);
                }
            };
                remoteDesktopsMih.Items.Add(rdmi);
            }
        }

        /// <summary>
        /// Adds a new settings button of the app menu for handling settings.
        /// The new settings button is first looked for
        /// on the ribbon application menu. If not found,
        /// a new one is created.
        /// No new settings buttons are created if one exists (a settings
        /// button being identified by its <see cref="FrameworkElement.Tag"/> property
        /// equal to "Settings".
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add the settings button</param>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="ribbon"/> parameter is a null reference</exception>
        public void AddSettingsButton(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create remote desktops menu item to a null ribbon bar");
            }

            const string SETTINGS_TAG = "Settings";

            // As with the remote-desktop entry, nothing is added unless Application.Current is a
            // Due_BaseWpfApplication. The application instance itself is not used further.
            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);
            Due_BaseWpfApplication application = Application.Current as Due_BaseWpfApplication;
            if (application == null) return;
            // Only the root is deduplicated by Tag. Its three children are created only when the
            // root is new, so a repeated call cannot duplicate them.
            RibbonApplicationMenuItem settingsMih = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, SETTINGS_TAG);

            if (settingsMih != null)
            {
                return;
            }

            settingsMih = new RibbonApplicationMenuItem();

            settingsMih.Header = GetLocalizedString("SettingsHeader");
            settingsMih.ToolTip = GetLocalizedString("SettingsToolTip");
            settingsMih.Tag = SETTINGS_TAG;
            settingsMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/Settings_64x64.png"));

            settingsMih.CanAddToQuickAccessToolBarDirectly = true;
            // The root goes into the application menu first. The load, recover and save children
            // follow in that order inside settingsMih.Items.
            ribbon.ApplicationMenu.Items.Add(settingsMih);

            #region LoadFromFile

            RibbonApplicationMenuItem loadSettingFromFilesMih = new RibbonApplicationMenuItem();

            loadSettingFromFilesMih.Header = GetLocalizedString("LoadSettingsFromFileHeader");
            loadSettingFromFilesMih.ToolTip = GetLocalizedString("LoadSettingsFromFileToolTip");
            loadSettingFromFilesMih.Tag = "LoadSettingsFromFile";
            loadSettingFromFilesMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/LoadSettingsFromFile_64x64.png"));

            loadSettingFromFilesMih.CanAddToQuickAccessToolBarDirectly = true;

            // Picking a file imports it through Due_SettingsHandler and then shows the counts in a
            // message box. Any failure goes to a Due_ErrorWindow.
            loadSettingFromFilesMih.Click += delegate(object sender, RoutedEventArgs e)
                                             {
                                                 try
                                                 {
                                                     OpenFileDialog ofd = new OpenFileDialog();
                                                     // ShowDialog returns a nullable bool. Comparing with
                                                     // true treats Cancel (false) and null alike, so
                                                     // nothing is loaded unless the user confirms a file.
                                                     if (ofd.ShowDialog() == true)
                                                     {
                                                         // The import result supplies the Loaded, Discarded
                                                         // and Total counts used in the summary below.
                                                         var impRes =
                                                             Due_SettingsHandler.LoadSettingsFromFile(ofd.FileName, true, null);

                                                         // The placeholders are mapped out of order on
                                                         // purpose: {0} Loaded, {1} Discarded, {3} the
                                                         // default skipped-keys count, and {2} Total, which
                                                         // is shown last.
                                                         string msg = string.Format("Importazione configurazione completata:\r\n-Parametri importati = {0}\r\n-Parametri scartati = {1}\r\n-Parametri in lista di esclusione = {3}\r\n-Parametri totali = {2}\r\nAffinché le modifiche siano rese effettive, potrebbe essere necessario riavviare l'applicazione", impRes.Loaded, impRes.Discarded, impRes.Total, Due_SettingsHandler.DefaultSkippedKeysCount);
                                                         MessageBox.Show(msg, "Impostazioni recuperate");
                                                     }
                                                 }
                                                 catch (Exception ex)
                                                 {
                                                    Due_ErrorWindow window = new Due_ErrorWindow();
                                                    window.ShowError("Caricamento impostazioni", "Impossibile recuperare le impostazioni dal file indicato", ex);
                                                }

                                             };
            settingsMih.Items.Add(loadSettingFromFilesMih);

            #endregion

            #region ReloadFromPrevVer

            RibbonApplicationMenuItem loadSettingFromPrevVerMih = new RibbonApplicationMenuItem();

            loadSettingFromPrevVerMih.Header = GetLocalizedString("RecoverSettingsHeader");
            loadSettingFromPrevVerMih.ToolTip = GetLocalizedString("RecoverSettingsToolTip");
            loadSettingFromPrevVerMih.Tag = "RecoverSettings";
            loadSettingFromPrevVerMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/ReloadSettings_64x64.png"));

            loadSettingFromPrevVerMih.CanAddToQuickAccessToolBarDirectly = true;

            // Recovery from the previous version runs only after the user says Yes. Errors are
            // shown in a Due_ErrorWindow.
            loadSettingFromPrevVerMih.Click += delegate
                                           {
                                               try
                                               {
                                                   // The default button is No, so pressing Enter on the
                                                   // dialog cancels the recovery.
                                                   if (MessageBox.Show("Sei sicuro di volere recuperare i settings dalla precedente versione ?", "Recupero settings", MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.Yes)
                                                   {
                                                       Due_SettingsHandler.CopySettingsFromPreviousVersion();

                                                       MessageBox.Show("Le impostazioni sono state recuperate dalla precedente versione. Affinché le modifiche siano rese effettive, potrebbe essere necessario riavviare l'applicazione", "Impostazioni recuperate");
                                                   }
                                               }
                                               catch (Exception ex)
                                               {
                                                   Due_ErrorWindow window = new Due_ErrorWindow();
                                                   window.ShowError("Recupero fallito", "Impossibile recuperare le impostazioni come richiesto", ex);
                                               }
                                           };
            settingsMih.Items.Add(loadSettingFromPrevVerMih);
            #endregion

            #region save
            RibbonApplicationMenuItem saveSettingMih = new RibbonApplicationMenuItem();

            saveSettingMih.Header = GetLocalizedString("SaveSettingsHeader");
            saveSettingMih.ToolTip = GetLocalizedString("SaveSettingsToolTip");
            saveSettingMih.Tag = "SaveSettings";
            saveSettingMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/SaveSettings_64x64.png"));

            saveSettingMih.CanAddToQuickAccessToolBarDirectly = true;

            // Saving is a three-step round trip through Due_SettingsHandler. If any step throws,
            // the later steps are skipped and the error window is shown.
            saveSettingMih.Click += delegate
            {
                try
                {
                    // Manager values are copied into the application settings first, so the save
                    // below persists the current state rather than the last loaded one.
                    Due_SettingsHandler.CopySettingsFromManagersCollectionToApplicationSettings();
                    // This save runs only after the copy above has succeeded.
                    Due_SettingsHandler.Save(true, true);
                    // After a successful save, the values are copied back from the application
                    // settings into the managers collection.
                    Due_SettingsHandler.CopySettingsFromApplicationSettingsToManagersCollection(false);
                }
                catch (Exception ex)
                {
                    Due_ErrorWindow window = new Due_ErrorWindow();
                    window.ShowError("Recupero fallito", "Impossibile recuperare le impostazioni come richiesto", ex);
                }
            };
            settingsMih.Items.Add(saveSettingMih);
            #endregion
        }

        /// <summary>
        /// Adds a new UXMode button of the app menu for setting the UXMode.
        /// The new UXMode button is first looked for
        /// on the ribbon application menu. If not found,
        /// a new one is created.
        /// No new UXMode buttons are created if one exists (a diagnosys
        /// button being identified by its <see cref="FrameworkElement.Tag"/> property
        /// equal to "UXMode".
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add the UXMode button</param>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="ribbon"/> parameter is a null reference</exception>
        public void AddUXModeButton(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create UXMode menu item to a null ribbon bar");
            }

            // The UX manager is required. Without it the method throws InvalidOperationException
            // before the menu is touched, even if a UXMode entry already exists.
            var uxManager = Due_ManagersPool.GetManager<Due_UXManager>();
            if (uxManager==null)
            {
                throw new InvalidOperationException("Cannot find a valid User eXperience Manager");
            }

            const string UXMode_TAG = "UXMode";

            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);
            // On a host whose Application is not a Due_BaseWpfApplication, the method returns
            // without adding the entry, after the manager check has passed.
            Due_BaseWpfApplication application = Application.Current as Due_BaseWpfApplication;
            if (application == null) return;
            RibbonApplicationMenuItem rootMI = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, UXMode_TAG);

            if (rootMI != null)
            {
                return;
            }

            rootMI = new RibbonApplicationMenuItem();

            rootMI.Header = GetLocalizedString("UXModeHeader");
            rootMI.ToolTip = GetLocalizedString("UXModeToolTip");
            rootMI.Tag = UXMode_TAG;
            rootMI.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/Settings2_64x64.png"));

            rootMI.CanAddToQuickAccessToolBarDirectly = true;
            ribbon.ApplicationMenu.Items.Add(rootMI);

            // One checkable child is created for each value of Due_UXMode, in the order
            // GetEnumValues returns them.
            var uxModeValues = Due_ReflectionUtils.GetEnumValues(typeof(Due_UXMode));
            foreach (var uxModeVal in uxModeValues)
            {
                var uxMode = (Due_UXMode) uxModeVal;
                RibbonApplicationMenuItem rdmi = new RibbonApplicationMenuItem();

                // The resource key is the enum type name, an underscore and the value name, for
                // example "Due_UXMode_" followed by the mode's name.
                var itemText = GetLocalizedString(typeof(Due_UXMode).Name + "_" + uxMode);
                // If no localized text has content, the header falls back to the enum name
                // converted from camel casing.
                if (!Due_StringUtils.HasContent(itemText))
                {
                    itemText = uxMode.ToString().FromCamelCasingToPhrase();
                }
                rdmi.Header = itemText;
                // The Tag holds the enum value itself. The click handler casts every sibling's Tag
                // back to Due_UXMode, so every child of rootMI must carry one.
                rdmi.Tag = uxMode;
                rdmi.IsCheckable = true;
                rdmi.IsChecked = uxManager.UserExperienceMode == uxMode;
                // The handler sets the manager's mode, then recomputes IsChecked on every sibling
                // from the manager's current value, so exactly the matching item stays checked.
                // Errors name the attempted mode in the message.
                rdmi.Click += delegate(object sender, RoutedEventArgs e)
                                  {
                                      try
                                      {
                                          // The mode comes from the item's Tag rather than the
                                          // captured loop value. The check loop that follows
                                          // compares against what the manager reports after the
                                          // assignment.
                                          uxManager.UserExperienceMode = (Due_UXMode)rdmi.Tag;
                                          // loop in order to change check state of all UXMode buttons
                                          rootMI.Items.Cast<RibbonApplicationMenuItem>().ToList().ForEach(a=>(a).IsChecked = uxManager.UserExperienceMode == (Due_UXMode)a.Tag);
                                      }
                                      catch (Exception ex)
                                      {
                                          Due_ErrorWindow window = new Due_ErrorWindow();
                                          window.ShowError("Cambio modalità esperienza utente fallita", "Impossibile impostare la modalità di 'esperienza utente' al valore " + ((RibbonApplicationMenuItem)sender).Tag, ex);

                                      }

                                  };
                rootMI.Items.Add(rdmi);
            }
        }

        /// <summary>
        /// Add a new 'About box' button of the app menu for opening the About box window.
        /// The new About box button is first looked for
        /// on the ribbon application menu. If not found,
        /// a new one is created.
        /// No new close buttons are created if one exists (a close
        /// button being identified by its <see cref="FrameworkElement.Tag"/> property
        /// equal to "OpenAboutBox".
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add the about box window button</param>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="ribbon"/> parameter is a null reference</exception>
        public void AddOpenAboutBoxButton(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create closing menu item to a null ribbon bar");
            }

            const string OPENABOUTBOX_TAG = "OpenAboutBox";

            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);

            // Same tag-based lookup as the other application-menu entries. An existing
            // OpenAboutBox item is left unchanged.
            RibbonApplicationMenuItem aboutBoxMih = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, OPENABOUTBOX_TAG);

            if (aboutBoxMih == null)
            {
                aboutBoxMih = new RibbonApplicationMenuItem();

                aboutBoxMih.Header = GetLocalizedString("OpenAboutBoxApplicationHeader");
                aboutBoxMih.ToolTip = GetLocalizedString("OpenAboutBoxApplicationToolTip");
                aboutBoxMih.Tag = OPENABOUTBOX_TAG;
                aboutBoxMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/info_64x64.png"));

                aboutBoxMih.CanAddToQuickAccessToolBarDirectly = true;
                // The host application is resolved at click time. On a non-Due_BaseWpfApplication
                // host the click does nothing.
                aboutBoxMih.Click += delegate
                        {
                            // open the About box
                            Due_BaseWpfApplication application = Application.Current as Due_BaseWpfApplication;
                            if (application != null)
                            {
                                // The modal about box receives the application's assembly
                                // descriptor and splash-screen resource.
                                Due_AboutBoxWindow aboutBoxWindow = new Due_AboutBoxWindow(application.AssemblyDescriptor, application.GetSplashScreenResource());
                                aboutBoxWindow.ShowDialog();
                            }
                        };
                ribbon.ApplicationMenu.Items.Add(aboutBoxMih);
            }
        }

        /// <summary>
        /// Add a new 'ForceDbUpdateOnNextApplicationStart' button of the app menu for
        /// performing the 'ForceDbUpdateOnNextApplicationStart' operation.
        /// The new 'ForceDbUpdateOnNextApplicationStart' button is first looked for
        /// on the ribbon application menu. If not found,
        /// a new one is created.
        /// No new 'ForceDbUpdateOnNextApplicationStart' buttons are created if one exists (it is
        /// identified by its <see cref="FrameworkElement.Tag"/> property
        /// equal to "ForceDbUpdateOnNextApplicationStart".
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add the 'ForceDbUpdateOnNextApplicationStart' button</param>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="ribbon"/> parameter is a null reference</exception>
        public void AddForceDbUpdateOnNextApplicationStartButton(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create a 'Force Db Update On Next Application Start' menu item to a null ribbon bar");
            }

            const string BUTTON_TAG = "ForceDbUpdateOnNextApplicationStart";

            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);

            // An existing item with this Tag is left as it is, so at most one handler is attached
            // across calls.
            RibbonApplicationMenuItem forceDbUpdateMih = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, BUTTON_TAG);

            if (forceDbUpdateMih == null)
            {
                forceDbUpdateMih = new RibbonApplicationMenuItem();

                forceDbUpdateMih.Header = GetLocalizedString("ForceDbUpdateOnNextApplicationStartHeader");
                forceDbUpdateMih.ToolTip = GetLocalizedString("ForceDbUpdateOnNextApplicationStartToolTip");
                forceDbUpdateMih.Tag = BUTTON_TAG;
                forceDbUpdateMih.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/ReloadDatabase_64x64.png"));

                forceDbUpdateMih.CanAddToQuickAccessToolBarDirectly = true;
                // The click asks for no confirmation. It silently does nothing when the host is
                // not a Due_BaseWpfApplication or has no ComponentsVersionManager.
                forceDbUpdateMih.Click += delegate
                                   {
                                       // reset update info
                                       Due_BaseWpfApplication application = Application.Current as Due_BaseWpfApplication;
                                       if (application != null && application.ComponentsVersionManager!=null)
                                       {
                                           // Every stored component version held by the manager is
                                           // deleted.
                                           application.ComponentsVersionManager.DeleteAllComponentsVersions();
                                       }
                                   };
                ribbon.ApplicationMenu.Items.Add(forceDbUpdateMih);
            }
        }

        /// <summary>
        /// Adds all <see cref="Due_ThemeManager.SupportedThemes">supported themes</see>
        /// to the specified ribbon bar
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add themes</param>
        public void AddSupportedThemes(Ribbon ribbon)
        {
            // Each theme is added in its own try block, so a failure on one theme is logged and
            // the rest are still added. The outer catch logs failures of the enumeration itself,
            // and the method never throws.
            try
            {
                foreach (var supportedTheme in Due_ThemeManager.SupportedThemes)
                {
                    try
                    {
                        AddSupportedTheme(ribbon, supportedTheme);
                    }
                    catch (Exception ex)
                    {
                        _log.Error("AddSupportedThemes: failed adding theme " + supportedTheme, ex);
                    }
                }
            }
            catch (Exception ex)
            {
                _log.Error("AddSupportedThemes. Failed adding supported themes", ex);
            }
        }

        /// <summary>
        /// Adds the specified theme to the ribbon bar
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add themes</param>
        /// <param name="supportedTheme">The specified supported theme to add</param>
        public void AddSupportedTheme(Ribbon ribbon, string supportedTheme)
        {
            // The null checks run before the themes root is created, so an invalid call leaves the
            // menu unchanged.
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot add a theme to a null ribbon bar");
            }

            if (supportedTheme == null)
            {
                throw new ArgumentNullException("supportedTheme", "Cannot add a null theme");
            }

            // The themes root is created on first use, so adding the first theme also adds the
            // root entry.
            var themesMenuItems = GetOrCreateThemesRootMenuItem(ribbon);
            // Theme entries are matched by their Tag, which is the theme name. A theme already
            // present is not added again.
            var themeMI = Due_RibbonBarUtils.GetChildMenuItemByTagValue(themesMenuItems, supportedTheme);
            if (themeMI != null)
            {
                // nothing to do
                return;
            }

            themeMI = new RibbonApplicationMenuItem();

            // Header and tooltip come from Due_ThemeManager's friendly name and description, not
            // from this class's resources.
            themeMI.Header = Due_ThemeManager.GetThemeFriendlyName(supportedTheme);
            themeMI.ToolTip = Due_ThemeManager.GetThemeFriendlyDescription(supportedTheme);
            themeMI.Tag = supportedTheme;
            themeMI.IsCheckable = true;
            // The initial check state is an ordinal string comparison with the current theme.
            themeMI.IsChecked = string.Equals(Due_ThemeManager.CurrentTheme, supportedTheme);

            themeMI.CanAddToQuickAccessToolBarDirectly = true;
            // The handler reads the theme from the item's Tag, sets it as current, and then
            // re-syncs every theme check mark so only the new one stays checked.
            themeMI.Click += delegate(object sender, RoutedEventArgs e)
                          {
                              var theme = themeMI.Tag as string;
                              if (theme != null)
                              {
                                  Due_ThemeManager.CurrentTheme = theme;

                                  this.SelectCurrentThemeOnGui(ribbon);
                              }
                          };

            themesMenuItems.Items.Add(themeMI);
        }

        /// <summary>
        /// Selects the <see cref="Due_ThemeManager.CurrentTheme">current theme</see>
        /// inside the ribbon bar
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which the current theme will be selected</param>
        public void SelectCurrentThemeOnGui(Ribbon ribbon)
        {
            // This call creates the themes root if it does not exist yet, so it has the same side
            // effect as adding a theme.
            var themesMenuItems = GetOrCreateThemesRootMenuItem(ribbon);
            // Every child of the themes root must be a RibbonApplicationMenuItem, or the Cast
            // throws. object.Equals compares the current theme string with each Tag by value.
            themesMenuItems.Items.Cast<RibbonApplicationMenuItem>().ToList().ForEach(a => a.IsChecked = (object.Equals(Due_ThemeManager.CurrentTheme, a.Tag)));
        }

        /// <summary>
        /// Binds the specified ribbon bar to 'react' to <see cref="Due_ThemeManager"/>'s events.
        /// Basically the ribbon bar is set 'observer' of <see cref="Due_ThemeManager"/>'s events.
        /// </summary>
        /// <param name="ribbon">The ribbon bar to set as observer of <see cref="Due_ThemeManager"/>'s events</param>
        public void BindToThemeManager(Ribbon ribbon)
        {
            // Each call adds one more handler to a static event. The event keeps this builder and
            // the ribbon alive for as long as the handler stays subscribed.
            Due_ThemeManager.ThemeChanged += delegate
                                             {
                                                 this.SelectCurrentThemeOnGui(ribbon);
                                             };
        }

        /// <summary>
        /// This returns the single ThemesRoot entry, creating and appending it on first use. Every
        /// theme method goes through it, so the root and its children always share one parent.
        /// </summary>
        private RibbonApplicationMenuItem GetOrCreateThemesRootMenuItem(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create themes root menu item to a null ribbon bar");
            }

            const string THEMESROOT_TAG = "ThemesRoot";

            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);

            // The root is found by its ThemesRoot Tag, so repeated calls return the same item.
            RibbonApplicationMenuItem root = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, THEMESROOT_TAG);

            if (root == null)
            {
                root = new RibbonApplicationMenuItem();

                root.Header = GetLocalizedString("ThemesMenuHeader");
                root.ToolTip = GetLocalizedString("ThemesMenuToolTip");
                root.Tag = THEMESROOT_TAG;

                root.CanAddToQuickAccessToolBarDirectly = true;
                root.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/Themes.png"));
                // The quick-access toolbar image reuses the menu image; the cultures root sets no
                // such image.
                root.QuickAccessToolBarImageSource = (ImageSource)root.ImageSource;

                ribbon.ApplicationMenu.Items.Add(root);
            }

            return root;
        }

        /// <summary>
        /// Adds all <see cref="Due_LocalizationManager.SupportedCultures">supported cultures</see>
        /// to the specified ribbon bar
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add cultures</param>
        public void AddSupportedCultures(Ribbon ribbon)
        {
            // Unlike the themes loop, nothing here is caught. The first culture that throws stops
            // the loop and the exception reaches the caller.
            foreach (var supportedCulture in Due_LocalizationManager.SupportedCultures)
            {
                this.AddSupportedCulture(ribbon, supportedCulture);
            }
        }

        /// <summary>
        /// Adds the specified culture to the ribbon bar
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which to add cultures</param>
        /// <param name="supportedCulture">The specified supported culture to add</param>
        public void AddSupportedCulture(Ribbon ribbon, System.Globalization.CultureInfo supportedCulture)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot add a culture to a null ribbon bar");
            }

            if (supportedCulture == null)
            {
                throw new ArgumentNullException("supportedCulture", "Cannot add a null culture");
            }

            // The cultures root is created on first use, the same way as the themes root.
            var culturesMenuItems = GetOrCreateCulturesRootMenuItem(ribbon);
            // The lookup is by Tag value, here the CultureInfo itself. A culture already present
            // is skipped.
            var cultureMI = Due_RibbonBarUtils.GetChildMenuItemByTagValue(culturesMenuItems, supportedCulture);
            if (cultureMI != null)
            {
                // nothing to do
                return;
            }

            cultureMI = new RibbonApplicationMenuItem();

            // The header is the culture's Describe() text. No tooltip is set.
            cultureMI.Header = supportedCulture.Describe();
            cultureMI.Tag = supportedCulture;
            cultureMI.IsCheckable = true;
            // object.Equals applies CultureInfo equality, so a culture with the same name as the
            // current one starts checked.
            cultureMI.IsChecked = object.Equals(Due_LocalizationManager.CurrentCulture, supportedCulture);

            cultureMI.CanAddToQuickAccessToolBarDirectly = true;
            // The click makes the item's culture current and then re-syncs all culture check
            // marks.
            cultureMI.Click += delegate(object sender, RoutedEventArgs e)
                          {
                              var culture = cultureMI.Tag as System.Globalization.CultureInfo;
                              if (culture != null)
                              {
                                  Due_LocalizationManager.CurrentCulture = culture;

                                  this.SelectCurrentCultureOnGui(ribbon);
                              }
                          };

            culturesMenuItems.Items.Add(cultureMI);
        }

        /// <summary>
        /// Selects the <see cref="Due_LocalizationManager.CurrentCulture">current culture</see>
        /// inside the ribbon bar
        /// </summary>
        /// <param name="ribbon">The ribbon bar to which the current culture will be selected</param>
        public void SelectCurrentCultureOnGui(Ribbon ribbon)
        {
            // Like the theme version, this creates the cultures root if it is missing.
            var culturesMenuItems = GetOrCreateCulturesRootMenuItem(ribbon);
            // Every child of the cultures root must be a RibbonApplicationMenuItem for the Cast to
            // work. Exactly the items whose Tag equals the current culture end up checked.
            culturesMenuItems.Items.Cast<RibbonApplicationMenuItem>().ToList().ForEach(a => a.IsChecked = (object.Equals(Due_LocalizationManager.CurrentCulture, a.Tag)));
        }

        /// <summary>
        /// Binds the specified ribbon bar to 'react' to <see cref="Due_LocalizationManager"/>'s events.
        /// Basically the ribbon bar is set 'observer' of <see cref="Due_LocalizationManager"/>'s events.
        /// </summary>
        /// <param name="ribbon">The ribbon bar to set as observer of <see cref="Due_LocalizationManager"/>'s events</param>
        public void BindToLocalizationManager(Ribbon ribbon)
        {
            // The handler is subscribed before the culture is assigned, so a CultureChanged raised
            // by that assignment already reaches this ribbon. Each call adds one more handler to
            // the static event.
            Due_LocalizationManager.CultureChanged += delegate
                                             {
                                                 this.SelectCurrentCultureOnGui(ribbon);
                                             };
            // The current culture becomes the current UI culture normalized against the supported
            // list.
            Due_LocalizationManager.CurrentCulture = Due_LocalizationUtils.GetNormalizedCurrentUICulture(Due_LocalizationManager.SupportedCultures.ToArray());
        }

        /// <summary>
        /// This returns the single CulturesRoot entry, creating and appending it on first use.
        /// </summary>
        private RibbonApplicationMenuItem GetOrCreateCulturesRootMenuItem(Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot get or create cultures root menu item to a null ribbon bar");
            }

            const string CULTURESROOT_TAG = "CulturesRoot";

            Due_RibbonBarUtils.EnsureApplicationMenu(ribbon);

            // The root is found by its CulturesRoot Tag, so repeated calls return the same item.
            RibbonApplicationMenuItem rootMenu = Due_RibbonBarUtils.GetChildMenuItemByTagValue(ribbon.ApplicationMenu, CULTURESROOT_TAG);

            if (rootMenu == null)
            {
                rootMenu = new RibbonApplicationMenuItem();

                rootMenu.Header = GetLocalizedString("CulturesMenuHeader");
                rootMenu.ToolTip = GetLocalizedString("CulturesMenuToolTip");
                rootMenu.Tag = CULTURESROOT_TAG;

                rootMenu.ImageSource = Due_WpfImagesUtils.GetNewBitmap(new Uri("pack://application:,,,/Due_WpfUtils;component/Images/World.png"));

                ribbon.ApplicationMenu.Items.Add(rootMenu);
            }

            return rootMenu;
        }
        
        #region IRibbonBarBuilder Members

        /// <summary>
        /// Called internally for adding plugin components to a tabbed area
        /// </summary>
        /// <param name="xamRibbon1">The ribbon bar in which to add plugins components</param>
        /// <param name="plugin">The plugin which is adding components</param>
        /// <param name="eventHandler">The routed event handler to associate to added controls</param>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="xamRibbon1"/> parameter is a null reference</exception>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="plugin"/> parameter is a null reference</exception>
        /// <exception cref="ArgumentNullException">Thrown if the <paramref name="eventHandler"/> parameter is a null reference</exception>
        public void AddToTabbedArea(Ribbon xamRibbon1, Due_IPlugin plugin, RoutedEventHandler eventHandler)
        {
            // All three arguments are checked before anything changes, so a null argument leaves
            // the ribbon untouched.
            if (xamRibbon1 == null)
            {
                throw new ArgumentNullException("xamRibbon1", "Cannot create a new button for a null " + typeof(Ribbon));
            }

            if (plugin == null)
            {
                throw new ArgumentNullException("plugin", "Cannot create a new button for a null " + typeof(Due_IPlugin));
            }

            if (eventHandler == null)
            {
                throw new ArgumentNullException("eventHandler", "Cannot create a new button for a null " + typeof(RoutedEventHandler));
            }

            // The ribbon's Tag is overwritten with this builder, replacing any earlier value.
            xamRibbon1.Tag = this;


            // The direct casts mean Guis and ConfigGuis must be List<object> instances or null. A
            // null list is skipped with a debug log; any other type throws InvalidCastException.
            this.AddPluginComponentsToTabbedArea(xamRibbon1, plugin, (List<object>)plugin.Guis, eventHandler);
            this.AddPluginComponentsToTabbedArea(xamRibbon1, plugin, (List<object>)plugin.ConfigGuis, eventHandler);
            this.AddPluginComponentsToTabbedArea(xamRibbon1, plugin, (IEnumerable<Due_IBaseManager>)plugin.Managers, eventHandler);
            // Processing order is GUIs, config GUIs, managers, then the plugin object itself.
            // Items that share the same groups get their buttons in that order.
            this.AddPluginComponentToTabbedArea(xamRibbon1, plugin, plugin, eventHandler);
        }

        /// <summary>
        /// This returns the RibbonTab for the item's Group0 metadata, creating and appending it
        /// when missing. It returns null when the metadata is absent, and the item is then skipped
        /// without any log.
        /// </summary>
        private RibbonTab GetGroup0TabItem(Ribbon xamRibbon1, object item, Due_IPlugin plugin)
        {
            if (xamRibbon1 == null)
            {
                throw new ArgumentNullException("xamRibbon1", "Cannot get the level-0 group (" + typeof(RibbonTab) + ") for a null " + typeof(Ribbon));
            }

            if (plugin == null)
            {
                throw new ArgumentNullException("plugin", "Cannot get the level-0 group (" + typeof(RibbonTab) + ") for a null " + typeof(Due_IPlugin));
            }

            if (item == null)
            {
                throw new ArgumentNullException("item", "Cannot get the level-0 group (" + typeof(RibbonTab) + ") for a null " + typeof(object));
            }

            // Metadata is read from the item's export attributes, not from the plugin's.
            var metadataAttributes = item.GetExportMetadataAttributes();

            // The Group0 value is cast to string, so non-string metadata would throw here.
            // ToString(string.Empty) is applied before the content check.
            string group0 = ((string)metadataAttributes.GetMetadataValue("Group0")).ToString(string.Empty);

            if (!group0.HasContent())
            {
                return null;
            }

            // Tabs are shared by Group0 across plugins. The first plugin to use a group id creates
            // the tab and supplies its header.
            RibbonTab tti = GetRibbonTabByGroupID(xamRibbon1, group0);

            // if not found, create and add it
            if (tti == null)
            {
                tti = new RibbonTab();
                // The tab's Tag holds a Due_GroupDefinition. GetRibbonTabByGroupID and the button
                // builder both depend on that type.
                var gd = new Due_GroupDefinition() { GroupID = group0 };

                tti.Tag = gd;

                // For Group0 "Sales" the keys are "CommandsGroupLabel_Sales" and
                // "CommandsGroupHint_Sales", looked up in the plugin type's resources.
                var headerKey = "CommandsGroupLabel_" + group0;

                tti.Header = Due_LocalizedObject.GetLocalizedString(plugin.GetType(), headerKey);

                var tooltipKey = "CommandsGroupHint_" + group0;
                tti.ToolTip = Due_LocalizedObject.GetLocalizedString(plugin.GetType(), tooltipKey);

                // add the ribbon tab item to the ribbon
                xamRibbon1.Items.Add(tti);
            }

            return tti;
        }

        /// <summary>
        /// Returns the ribbon tab with specified <paramref name="group0"/> or null if no such ribbon tab is present
        /// into the specified <paramref name="xamRibbon1">ribbon bar</paramref>
        /// </summary>
        /// <param name="xamRibbon1">The ribbon bar owning the ribbon tab</param>
        /// <param name="group0">The specified level-0 group used as 'id' for ribbon tab</param>
        /// <returns>null if no ribbon tab is present with the specified <paramref name="group0">group</paramref>, otherwise the ribbon tab with such group</returns>
        public RibbonTab GetRibbonTabByGroupID(Ribbon xamRibbon1, string group0)
        {
            // Every ribbon item must be a RibbonTab, and every non-null tab Tag a
            // Due_GroupDefinition, or the casts throw. Tabs with a null Tag are ignored. The first
            // match is returned, or null if none matches.
            var tti = xamRibbon1.Items.Cast<RibbonTab>()
                .Where(
                    p => p.Tag != null && ((Due_GroupDefinition) p.Tag).GroupID == group0)
                .FirstOrDefault();
            return tti;
        }

        /// <summary>
        /// This returns the RibbonGroup for the item's Group1 inside the given tab, creating and
        /// appending it when missing. It returns null with a warning log when Group1 is absent.
        /// </summary>
        private RibbonGroup GetGroup1TabItem(RibbonTab rti, object item, Due_IPlugin plugin)
        {
            if (rti == null)
            {
                throw new ArgumentNullException("rti", "Cannot get the level-1 group (" + typeof(RibbonGroup) + ") for a null " + typeof(RibbonTab));
            }

            if (plugin == null)
            {
                throw new ArgumentNullException("plugin", "Cannot get the level-1 group (" + typeof(RibbonTab) + ") for a null " + typeof(Due_IPlugin));
            }

            if (item == null)
            {
                throw new ArgumentNullException("item", "Cannot get the level-1 group (" + typeof(RibbonTab) + ") for a null " + typeof(object));
            }

            var metadataAttributes = item.GetExportMetadataAttributes();

            // The Group1 value is read and normalized the same way as Group0.
            string group1 = ((string)metadataAttributes.GetMetadataValue("Group1")).ToString(string.Empty);

            if (!group1.HasContent())
            {
                if (_log.IsWarnEnabled) _log.WarnFormat("Discarded '{0}' of plugin '{1}' for level-1 insertion, because no '{2}' info was found", item, plugin, "Group1");

                return null;
            }

            // The tab's Group0 id is needed only to build the resource keys of a new group.
            string group0 = (rti.Tag as Due_GroupDefinition).GroupID;


            // Groups are matched only inside this tab, so the same Group1 under two tabs gives two
            // separate groups.
            var rbi = rti.Items.Cast<RibbonGroup>().ToList()
                .Where(
                a => a.Tag != null && ((Due_GroupDefinition)a.Tag).GroupID == group1)
                .FirstOrDefault();

            // if not found, create and add it
            if (rbi == null)
            {
                rbi = new RibbonGroup();

                rbi.Tag = new Due_GroupDefinition() { GroupID = group1 };

                // For Group0 "Sales" and Group1 "Orders" the label key is
                // "CommandsGroupLabel_Sales_Orders", with a matching "CommandsGroupHint_" key.
                var headerKey = "CommandsGroupLabel_" + group0 + "_" + group1;

                rbi.Header = Due_LocalizedObject.GetLocalizedString(plugin.GetType(), headerKey);

                var tooltipKey = "CommandsGroupHint_" + group0 + "_" + group1;
                rbi.ToolTip = Due_LocalizedObject.GetLocalizedString(plugin.GetType(), tooltipKey);

                // add the ribbon group to the ribbon tab
                rti.Items.Add(rbi);
            }

            return rbi;
        }

        /// <summary>
        /// This overload serves the GUI and config GUI lists. It adds each non-null item and skips
        /// the whole call when the list is null.
        /// </summary>
        private void AddPluginComponentsToTabbedArea(Ribbon xamRibbon1, Due_IPlugin plugin, IEnumerable<object> items, RoutedEventHandler eventHandler)
        {
            if (_log.IsInfoEnabled) _log.InfoFormat("Adding components for plugin '{0}'...", plugin);

            if (items == null)
            {
                if (_log.IsDebugEnabled) _log.Debug("No items to add");
                return;
            }
            // ToArray takes a snapshot first, so the loop does not enumerate the plugin's live
            // collection while ribbon items are being added.
            foreach (var item in items.ToArray())
            {
                // Null entries are skipped silently, without the debug log written by the
                // single-item method.
                if (item == null) continue;
                this.AddPluginComponentToTabbedArea(xamRibbon1, plugin, item, eventHandler);
            }
        }

        /// <summary>
        /// This overload is for the managers collection and behaves the same way as the object
        /// overload above.
        /// </summary>
        private void AddPluginComponentsToTabbedArea(Ribbon xamRibbon1, Due_IPlugin plugin, IEnumerable<Due_IBaseManager> items, RoutedEventHandler eventHandler)
        {
            if (_log.IsInfoEnabled) _log.InfoFormat("Adding components for plugin '{0}'...", plugin);

            if (items == null)
            {
                if (_log.IsDebugEnabled) _log.Debug("No items to add");
                return;
            }
            foreach (var item in items.ToArray())
            {
                if (item == null) continue;
                this.AddPluginComponentToTabbedArea(xamRibbon1, plugin, item, eventHandler);
            }
        }

        /// <summary>
        /// Both group levels must resolve for the item to get buttons. One button is then added per
        /// decorated method.
        /// </summary>
        private void AddPluginComponentToTabbedArea(Ribbon xamRibbon1, Due_IPlugin plugin, object item, RoutedEventHandler eventHandler)
        {
            if (item == null)
            {
                if (_log.IsDebugEnabled) _log.Debug("Can't add a null component for plugin " + plugin);
                return;
            }

            // get or create the tab item (level 0)
            var rti = GetGroup0TabItem(xamRibbon1, item, plugin);
            // Without Group0 metadata the item produces nothing. No tab or group is created for
            // it.
            if (rti == null) return;

            // get or create the ribbon group (level 1)
            var rbi = GetGroup1TabItem(rti, item, plugin);
            // A tab created for Group0 is kept in the ribbon even when Group1 is missing and this
            // item adds no button.
            if (rbi == null) return;

            // Each method decorated with Due_CommandDelegateAttribute on the component becomes a
            // separate command button in the same group.
            var mis = Due_CommandDelegateAttribute.GetDecoratedMethods(item);
            foreach (var mi in mis)
            {
                this.AddCommandLauncherComponent(rbi, plugin, item, eventHandler, mi);
            }
        }

        /// <summary>
        /// Occurs when a new command button is created for showing GUIs
        /// </summary>
        public event EventHandler<Due_ValueEventArgs<Due_GuiCommandDefinition>> CreatedGuiCommandDefinition;

        /// <summary>
        /// This builds one RibbonButton for a decorated method. It relies on rbi already being in a
        /// RibbonTab's Items, which GetGroup1TabItem guarantees.
        /// </summary>
        private void AddCommandLauncherComponent(RibbonGroup rbi, Due_IPlugin plugin, object item, RoutedEventHandler eventHandler, MethodInfo mi)
        {
            // The group's Parent is the tab it was added to. A group that was never added has no
            // RibbonTab parent and causes the exception below.
            var rti = rbi.Parent as RibbonTab;
            if (rti == null)
            {
                throw new ArgumentNullException("rbi", "Cannot get the command launcher component (" + typeof(ContentControl) + ") for a " + typeof(RibbonGroup) + " without a valid parent of type " + typeof(RibbonTab));
            }

            // if given component was already added, nothing to do
            ContentControl cc = GetCommandLauncherComponent(item, rbi, mi);
            // A button for the same method and component type already exists in this group, so
            // calling AddToTabbedArea again for a plugin adds no duplicates.
            if (cc != null) return;

            // read attribute
            var att = mi.GetCustomAttributes(true).Where(a => a is Due_CommandDelegateAttribute).Cast<Due_CommandDelegateAttribute>().FirstOrDefault();
            // Only the first Due_CommandDelegateAttribute is used, and its Name becomes part of
            // every resource key.
            if (att == null) return;

            // Both tab and group must carry a Due_GroupDefinition, or no button is made.
            var gd0 = rti.Tag as Due_GroupDefinition;
            if (gd0 == null) return;

            var gd1 = rbi.Tag as Due_GroupDefinition;
            if (gd1 == null) return;

            string commandName = att.Name;

            var commandButton = new RibbonButton();

            // The definition gathers the method, plugin, component, both groups and the handler.
            // It travels as the button's Tag to the shared eventHandler.
            var gcd = new Due_GuiCommandDefinition { GuiCommand = mi, Plugin = plugin, PluginComponent = item, Group0 = gd0, Group1 = gd1, EventHandler = eventHandler };

            // Subscribers are notified before the label, tooltip and icons are set and before the
            // button is added to the group. They receive only the definition.
            if (this.CreatedGuiCommandDefinition!=null)
            {
                this.CreatedGuiCommandDefinition(this, new Due_ValueEventArgs<Due_GuiCommandDefinition>(gcd));
            }

            // Every button's click goes to the same eventHandler, which tells commands apart
            // through the Due_GuiCommandDefinition in Tag.
            commandButton.Tag = gcd;

            commandButton.Click += eventHandler;

            // Try to get translated caption in the plugin's module resources
            string labelKey = "CommandLabel_" + gd0.GroupID + "_" + gd1.GroupID + "_" + item.GetType().Name + "_" + commandName;
            // The label is looked up first with a component-specific key, for example
            // "CommandLabel_Sales_Orders_OrderGui_Open".
            string labelForModule = Due_LocalizedObject.GetLocalizedString(plugin.GetType(), labelKey);

            // A result that is empty or equals the key counts as missing. The generic key without
            // the type name, "CommandLabel_Sales_Orders_Open", is then used, and its result is
            // taken as it comes.
            if (!labelForModule.HasContent() || labelForModule == labelKey)
            {
                // try to use 'generic function' label
                labelForModule = Due_LocalizedObject.GetLocalizedString(plugin.GetType(), "CommandLabel_" + gd0.GroupID + "_" + gd1.GroupID + "_" + commandName);
            }

            commandButton.Label = labelForModule;

            // The tooltip uses the same two-step lookup with "CommandHint_" keys.
            string hintKey = "CommandHint_" + gd0.GroupID + "_" + gd1.GroupID + "_" + item.GetType().Name + "_" + commandName;
            string hintForModule = Due_LocalizedObject.GetLocalizedString(plugin.GetType(), hintKey);

            if (!hintForModule.HasContent() || hintForModule == hintKey)
            {
                // try to use 'generic function' tooltip
                hintForModule = Due_LocalizedObject.GetLocalizedString(plugin.GetType(), "CommandHint_" + gd0.GroupID + "_" + gd1.GroupID + "_" + commandName);
            }

            commandButton.ToolTip = hintForModule;


            // associate icon (first from description, if empty, from metadata attributes)
            var metadataAttributes = item.GetExportMetadataAttributes();
            // The attribute's icon URI wins over the export metadata. Only a well-formed absolute
            // URI sets an image; otherwise the button keeps none.
            SetButtonSmallIcon(commandButton, metadataAttributes, att);
            // The group takes the small icon of the first button that has one. Later buttons never
            // replace it.
            if (rbi.SmallImageSource == null && commandButton.SmallImageSource!=null) rbi.SmallImageSource = commandButton.SmallImageSource;
            SetButtonBigIcon(commandButton, metadataAttributes, att);
            // The large icon follows the same first-come rule as the small one.
            if (rbi.LargeImageSource == null && commandButton.LargeImageSource != null) rbi.LargeImageSource = commandButton.LargeImageSource;

            // add to ribbon
            rbi.Items.Add(commandButton);

            // The log shows where the launcher went as Group0\Group1\command name.
            if (_log.IsInfoEnabled) _log.InfoFormat("Added launcher for component '{0}' of plugin '{1}' into '{2}\\{3}\\{4}'", item, plugin, gd0.GroupID, gd1.GroupID, commandName);
        }

        #region Images' utils
        /// <summary>
        /// The icon URI is taken from the attribute's SmallIconUri when it has content, else from
        /// the "SmallIconUri" export metadata.
        /// </summary>
        private static void SetButtonSmallIcon(RibbonButton button, List<ExportMetadataAttribute> metadataAttributes, Due_CommandDelegateAttribute attribute)
        {
            string iconUri = null;
            if (attribute.SmallIconUri.HasContent())
            {
                iconUri = attribute.SmallIconUri;
            }
            else
            {
                iconUri = ((string)metadataAttributes.GetMetadataValue("SmallIconUri")).ToString(string.Empty);
            }

            // Relative or malformed URIs are ignored, so a missing or bad icon never throws here.
            if (Uri.IsWellFormedUriString(iconUri, UriKind.Absolute))
            {
                Uri i = new Uri(iconUri);
                button.SmallImageSource = Due_WpfImagesUtils.GetNewBitmap(i);
            }
        }

        /// <summary>
        /// Same rule as the small icon, using the attribute's BigIconUri and the "LargeIconUri"
        /// metadata.
        /// </summary>
        private static void SetButtonBigIcon(RibbonButton button, List<ExportMetadataAttribute> metadataAttributes, Due_CommandDelegateAttribute attribute)
        {
            string iconUri = null;
            if (attribute.BigIconUri.HasContent())
            {
                iconUri = attribute.BigIconUri;
            }
            else
            {        
                iconUri = ((string)metadataAttributes.GetMetadataValue("LargeIconUri")).ToString(string.Empty);
            }

            if (Uri.IsWellFormedUriString(iconUri, UriKind.Absolute))
            {
                Uri i = new Uri(iconUri);
                button.LargeImageSource = Due_WpfImagesUtils.GetNewBitmap(i);
            }
        }
        #endregion

        /// <summary>
        /// This returns the first ContentControl in the group whose Due_GuiCommandDefinition holds
        /// the same MethodInfo and a component of the same assembly-qualified type, or null.
        /// </summary>
        private static ContentControl GetCommandLauncherComponent(object item, RibbonGroup rbi, MethodInfo mi)
        {
            // Components are compared by type, not by instance, and the plugin only has to be
            // non-null. A second instance of the same component type, even from another plugin,
            // counts as already added.
            ContentControl cc = rbi.Items.Cast<object>()
                .Where(
                    p =>
                    (p is ContentControl && ((ContentControl)p).Tag is Due_GuiCommandDefinition) &&
                    ((Due_GuiCommandDefinition)((ContentControl)p).Tag).GuiCommand == mi &&
                    ((Due_GuiCommandDefinition)((ContentControl)p).Tag).Plugin != null &&
                    ((Due_GuiCommandDefinition)((ContentControl)p).Tag).PluginComponent != null &&
                    ((Due_GuiCommandDefinition)((ContentControl)p).Tag).PluginComponent.GetType().AssemblyQualifiedName ==
                    item.GetType().AssemblyQualifiedName)
                .Cast<ContentControl>()
                .FirstOrDefault();

            return cc;
        }

        #endregion
    }
}
