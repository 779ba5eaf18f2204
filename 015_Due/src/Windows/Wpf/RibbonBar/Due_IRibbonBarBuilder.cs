using System;
using System.Windows;
using System.Windows.Controls.Ribbon;
using Due.Events;
using Due.MEF;
using Due.Sys;

namespace Due.Windows.Wpf.RibbonBar
{
    /// <summary>
    /// Builds the application menu and the plugins' command buttons of a ribbon bar.
    /// </summary>
    public interface Due_IRibbonBarBuilder
    {
        void AddCloseButton(Ribbon ribbon);
        void AddDiagnosysButton(Ribbon ribbon);
        void AddRemoteDesktopsButton(Ribbon ribbon);
        void AddSettingsButton(Ribbon ribbon);
        void AddUXModeButton(Ribbon ribbon);
        void AddOpenAboutBoxButton(Ribbon ribbon);
        void AddForceDbUpdateOnNextApplicationStartButton(Ribbon ribbon);
        void AddSupportedThemes(Ribbon ribbon);
        void BindToThemeManager(Ribbon ribbon);
        void AddSupportedCultures(Ribbon ribbon);
        void BindToLocalizationManager(Ribbon ribbon);
        void AddToTabbedArea(Ribbon xamRibbon1, Due_IPlugin plugin, RoutedEventHandler eventHandler);
        event EventHandler<Due_ValueEventArgs<Due_GuiCommandDefinition>> CreatedGuiCommandDefinition;
    }
}
