using System.Windows;

namespace BelneDex
{
    /// <summary>
    /// The main window of the table-service app (App.xaml's StartupUri): closing it ends the app (ShutdownMode.OnMainWindowClose).
    /// </summary>
    public partial class MainForm : Window
    {
        public MainForm()
        {
            InitializeComponent();
        }
    }
}
