using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

namespace CalteRel
{
    class RestoreBgW
    {
        private waitRestore waitRestoreForm = null;

        private BackgroundWorker bkgWorker = null;

        public void executeRestoreBgW(string pathZip, waitRestore _waitRestoreForm)
        {
            waitRestoreForm = _waitRestoreForm;
            bkgWorker = new BackgroundWorker();
            bkgWorker.WorkerReportsProgress = true;
            bkgWorker.WorkerSupportsCancellation = true;

            bkgWorker.DoWork += new DoWorkEventHandler(ExecuteRestoreWork);
            bkgWorker.ProgressChanged += new ProgressChangedEventHandler(updateGuiRestoreWait);
            bkgWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(restoreWorkCompleted);

            bkgWorker.RunWorkerAsync(new DoWorkArguments() { destinationPath = pathZip });
        }

        private void restoreWorkCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
            {
                MessageBox.Show(e.Error.Message);
                this.waitRestoreForm.Close();
            }
        }

        private void ExecuteRestoreWork(object sender, DoWorkEventArgs e)
        {
            DoWorkArguments datiLavoro = (DoWorkArguments)e.Argument;
            String pathZip = datiLavoro.destinationPath;
            String pathExtract = Path.ChangeExtension(pathZip, null) + "_Restore_" + DateTime.Now.ToString("ddMMyyyy_HHmmss");

            //estraiamo lo zip del backup
            bkgWorker.ReportProgress(0, "startExtract");
            DUE_manageZIP.extractZip(pathZip, pathExtract);
            String regFile = null;
            if (File.Exists(pathExtract + @"\Analysis.xml"))
                regFile = pathExtract + @"\" + (DUE_ManageXml.readXML(pathExtract)["TypeSW"] == "RETAIL" ? "DUE" : "EasyPOS") + ".reg";
            if (regFile == null || !File.Exists(regFile))
            {
                DUE_Log.savelog("Il file non e' un backup: " + pathZip);
                bkgWorker.ReportProgress(0, "errorRestore");
                return;
            }
            DUE_ReadRegitry registryRead = new DUE_ReadRegitry();
            registryRead.read_RegFile(regFile);
            bkgWorker.ReportProgress(0, "endExtract");

            //ripristino dei database: ognuno con la connessione che ne ha fatto il backup
            bkgWorker.ReportProgress(0, "startRestoreDB");
            Dictionary<string, string> restoredDB = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            if (Directory.Exists(pathExtract + @"\db"))
            {
                foreach (string pathBackup in Directory.GetFiles(pathExtract + @"\db", "*.bak"))
                {
                    String nameDB = Path.GetFileNameWithoutExtension(pathBackup);
                    String savedDB = nameDB.Substring(0, Math.Max(nameDB.LastIndexOf('-'), 0));
                    String connection = (DUE_ReadRegitry.databaseOf(registryRead.connectionPOS).Equals(savedDB, StringComparison.OrdinalIgnoreCase) || registryRead.ConnectionDB == "") ? registryRead.connectionPOS : registryRead.ConnectionDB;
                    DUE_DBbackup.restoreDB(registryRead.InstallDirectory, pathBackup, connection);
                    restoredDB[savedDB] = nameDB;
                }
            }
            bkgWorker.ReportProgress(0, "endRestoreDB");

            bkgWorker.ReportProgress(0, "startCopyINI");
            DUE_saveIni.restoreIni(pathExtract, registryRead.InstallDirectory);
            bkgWorker.ReportProgress(0, "endCopyINI");
            bkgWorker.ReportProgress(0, "startRestoreStat");
            savedirectory.simpleSaveDirectory(pathExtract + @"\STAT\", registryRead.InstallDirectory + @"STAT\");
            bkgWorker.ReportProgress(0, "endRestoreStat");
            bkgWorker.ReportProgress(0, "startCopyReport");
            savedirectory.simpleSaveDirectory(pathExtract + @"\rpt\", registryRead.InstallDirectory + @"rpt\");
            bkgWorker.ReportProgress(0, "endCopyReport");

            //registro salvato, poi le connessioni sui database ripristinati
            bkgWorker.ReportProgress(0, "startRestoreRegistry");
            registryRead.restore_Registry();
            bkgWorker.ReportProgress(0, "endRestoreRegistry");
            bkgWorker.ReportProgress(0, "startAllignRegistry");
            registryRead.allign_Registry(restoredDB);
            bkgWorker.ReportProgress(0, "endAllignRegistry");

            bkgWorker.ReportProgress(0, "closeForm");
        }

        private void updateGuiRestoreWait(object sender, ProgressChangedEventArgs e)
        {
            switch (e.UserState as string)
            {
                case "startExtract":
                    this.waitRestoreForm.startExctract();
                    break;
                case "endExtract":
                    this.waitRestoreForm.endExtract();
                    break;
                case "startRestoreDB":
                    this.waitRestoreForm.startRestoreDB();
                    break;
                case "endRestoreDB":
                    this.waitRestoreForm.endRestoreDB();
                    break;
                case "startCopyINI":
                    this.waitRestoreForm.startCopyINI();
                    break;
                case "endCopyINI":
                    this.waitRestoreForm.endCopyINI();
                    break;
                case "startRestoreStat":
                    this.waitRestoreForm.startRestoreStat();
                    break;
                case "endRestoreStat":
                    this.waitRestoreForm.endRestoreStat();
                    break;
                case "startCopyReport":
                    this.waitRestoreForm.startCopyReport();
                    break;
                case "endCopyReport":
                    this.waitRestoreForm.endCopyReport();
                    break;
                case "startRestoreRegistry":
                    this.waitRestoreForm.startRestoreRegistry();
                    break;
                case "endRestoreRegistry":
                    this.waitRestoreForm.endRestoreRegistry();
                    break;
                case "startAllignRegistry":
                    this.waitRestoreForm.startAllignRegistry();
                    break;
                case "endAllignRegistry":
                    this.waitRestoreForm.endAllignRegistry();
                    break;
                case "errorRestore":
                    //il messaggio dal thread della finestra: sotto Mono una MessageBox del worker puo' non ricevere input
                    MessageBox.Show("Errore nel ripristino del backup", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    this.waitRestoreForm.Close();
                    break;
                case "closeForm":
                    this.waitRestoreForm.Close();
                    break;
            }
        }
    }
}
