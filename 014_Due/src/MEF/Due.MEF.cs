/*
 * Declares the plugin contract and the string constants used as keys. A plugin exposes its
 * managers, GUIs and configuration GUIs as lists, flags for which of those it needs at least one
 * of, load date, version, assembly, help link, prerequisites and an integer load priority. The
 * static classes hold fixed strings for export metadata keys, GUI kinds and window open modes.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using Due.Sys;

namespace Due.MEF {
  public interface Due_IHasPlugin {
    Due_IPlugin Plugin { get; set; }
  }
  public interface Due_IPlugin : Due_IHasName, Due_IHasDisplayName, Due_IHasDescription, Due_IFreeable, Due_IDiagnosable {
    List<Due_IBaseManager> Managers { get; }
    List<object> Guis { get; }
    List<object> ConfigGuis { get; }

    bool NeedsAtLeastOneConfigGui { get; }
    bool NeedsAtLeastOneGui { get; }
    bool NeedsAtLeastOneManager { get; }
    DateTime LoadDate { get; }
    Version Version { get; }
    Assembly Assembly { get; }
    Uri HelpUri { get; }
    List<Due_PluginPrerequisiteDefinition> PrerequisitesDefinitions { get; }
    Int32 LoadPriority { get; }
  }

  /// <summary>
  /// These are const fields, so their values are copied into every assembly that uses them, and
  /// changing one takes effect there only after that assembly is recompiled.
  /// </summary>
  public static class Due_WindowOpenMode {

    public const string ShowDialog = "ShowDialog";
    public const string Show = "Show";
  }
  public static class Due_CommonGuiTypeKeys {

    public const string Web = "Web";
    public const string WindowsForms = "WindowsForms";
    public const string WPF = "WPF";
  }

  public static class Due_CommonExportMetadataKeys {

    public const string Group0 = "Group0";
    public const string Group1 = "Group1";
    public const string SmallIconUri = "SmallIconUri";
    public const string LargeIconUri = "LargeIconUri";
    public const string GuiType = "GuiType";
    public const string DataProvider = "DataProvider";
    public const string ConfigurationGui = "ConfigurationGui";
    public const string WindowOpenMode = "WindowOpenMode";
  }

}
