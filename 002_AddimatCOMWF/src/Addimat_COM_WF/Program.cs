/*
 * Starts the Windows Forms application with visual styles enabled and runs the key-reader form as
 * its main window until it closes.
 */
using System;
using System.Windows.Forms;

namespace Addimat_COM_WF
{
    static class Program
    {
        /// <summary>
        /// Point d'entrée principal de l'application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new AddImatMng());
        }
    }
}
