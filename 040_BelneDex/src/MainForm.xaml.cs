using System.Windows;
using Due.OrderMan.Max.Implementors.Rendering;
using Due.Sys;

namespace BelneDex
{
    /// <summary>
    /// The main window of the table-service app (App.xaml's StartupUri): closing it ends the app (ShutdownMode.OnMainWindowClose).
    /// Once App.OnStartup has registered the managers, it connects the base station's antenna (port and baud rate of the settings).
    /// </summary>
    public partial class MainForm : Window
    {
        public MainForm()
        {
            InitializeComponent();
            Due_ManagersPool.GetManager<RalvaRioAntennaDriver>().InitializeAntenna(Properties.Settings.Default.AntennaPortNumber, Properties.Settings.Default.AntennaBaudRate);
        }
    }
}
