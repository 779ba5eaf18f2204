/*
 * Runs a full local backup on a BackgroundWorker and drives a progress form from it.
 * executeBackUpBgW wires the worker's three events and packs its inputs into one DoWorkArguments
 * object. ExecuteWork then does the steps in order: it reads the registry, copies the ini, log,
 * rpt, STAT and etq files, backs up the database, writes Analysis.xml and zips the save folder
 * into the zip folder. Each step sends a string tag through ReportProgress, and UpdateGui turns
 * each known tag into a call on the wait form, ending with closeForm. The form and the worker are
 * kept in fields that the handlers share, so both must be set before RunWorkerAsync.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;

namespace CalteRel
{
    class BackUpBgW
    {
        /// <summary>
        /// Set by executeBackUpBgW before the worker starts. UpdateGui and WorkCompleted both act
        /// on it.
        /// </summary>
        private waitForm waitForm = null;

        /// <summary>
        /// Kept as a field because ExecuteWork reports progress through it and not through its
        /// sender argument.
        /// </summary>
        private BackgroundWorker bkgWorker = null;
        
        public void executeBackUpBgW(string softwareType, string pcType, String customer,string attachedFile,string destinationPath,  waitForm _tmpWaitForm, bool send)
        {
            this.waitForm = _tmpWaitForm;
            // Built on the calling thread before the worker starts. ExecuteWork only reads its
            // DirectorySave and DirectoryZip.
            DirectoryUsing directory = new DirectoryUsing(destinationPath);
            bkgWorker = new BackgroundWorker();
            // Required by ReportProgress, which throws InvalidOperationException when progress
            // reporting is off.
            bkgWorker.WorkerReportsProgress = true;
            bkgWorker.WorkerSupportsCancellation = true;
            
            bkgWorker.DoWork += new DoWorkEventHandler(ExecuteWork);
            bkgWorker.ProgressChanged += new ProgressChangedEventHandler(UpdateGui);
            bkgWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(WorkCompleted);
         
            // RunWorkerAsync takes a single object, so every input travels in one DoWorkArguments.
            // rivenditore is not set here, so it stays null, and String.Format later prints it as
            // an empty string.
            bkgWorker.RunWorkerAsync(new DoWorkArguments() { softwareType = softwareType, pcType = pcType, customerName = customer, destinationPath = destinationPath, isSend=send, directory=directory, mailAttachFile=attachedFile});
        }

        /// <summary>
        /// e.Error is set only when ExecuteWork itself throws. Exceptions that helpers such as
        /// DUE_DBbackup catch never reach it. When the work succeeds, this handler does nothing,
        /// and the closeForm tag closes the form.
        /// </summary>
        private void WorkCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
            {
                waitForm.Close();
                MessageBox.Show(e.Error.Message);
            }
        }

        private void ExecuteWork(object sender, DoWorkEventArgs e)
        {
            DoWorkArguments datiLavoro = (DoWorkArguments)e.Argument;
            String _typeSW = datiLavoro.softwareType;
            String _typeWS = datiLavoro.pcType;
            String _nameCustomer = datiLavoro.customerName;
            String _rivenditore = datiLavoro.rivenditore;
            String _pathAttach = datiLavoro.mailAttachFile;
            String pathtosave = datiLavoro.directory.DirectorySave;
            String pathToZip = datiLavoro.directory.DirectoryZip;
            // The placeholder becomes a 24-hour yyyy-MM-dd HH:mm stamp. The text is stored as the
            // Analysis element of Analysis.xml.
            String msgLog = @"BackUp interno - {0}";
            DateTime now = DateTime.Now;
            msgLog = String.Format(msgLog, now.ToString("yyyy-MM-dd HH:mm"));
            DUE_ReadRegitry registryRead = new DUE_ReadRegitry();
            // Only the exact, case-sensitive value RETAIL gives false. Any other value, null
            // included, selects the easypos branches.
            Boolean easypos = ((_typeSW == "RETAIL") ? false : true);
            bkgWorker.ReportProgress(0, "startRegistry");
            // Must come first: every later step reads InstallDirectory, and the database backup
            // reads its connection strings from this same object.
            registryRead.save_Registry(pathtosave, easypos);
            bkgWorker.ReportProgress(0, "endRegistry");
            bkgWorker.ReportProgress(0, "startIni");
            DUE_saveIni.saveIni(registryRead.InstallDirectory, pathtosave);
            bkgWorker.ReportProgress(0, "endIni");
            bkgWorker.ReportProgress(0, "startLog");
            DUE_saveLog.saveLog(registryRead.InstallDirectory, pathtosave);
            bkgWorker.ReportProgress(0, "endLog");
            bkgWorker.ReportProgress(0, "startRPT");
            // InstallDirectory is joined directly with rpt\, so it must already end with a
            // backslash. The same holds for STAT and etq.
            savedirectory.simpleSaveDirectory(registryRead.InstallDirectory + @"rpt\", pathtosave + @"\rpt\");
            bkgWorker.ReportProgress(0, "endRPT");
            bkgWorker.ReportProgress(0, "startSTAT");
            savedirectory.simpleSaveDirectory(registryRead.InstallDirectory + @"STAT\", pathtosave + @"\STAT\");
            bkgWorker.ReportProgress(0, "endSTAT");
            bkgWorker.ReportProgress(0, "startETQ");
            savedirectory.simpleSaveDirectory(registryRead.InstallDirectory + @"etq\", pathtosave + @"\etq\");
            bkgWorker.ReportProgress(0, "endETQ");
            
            //copia database
            bkgWorker.ReportProgress(0, "startBackup");
            // Retail stations use DBbackUp_Due (SQL backups only), and all other types use
            // DBbackUp_EasyPos (posprinters.mdb copy plus, on a Server, a SQL backup).
            if (!easypos)
            {
                DUE_DBbackup.DBbackUp_Due(registryRead, pathtosave, _typeWS);
            }
            else
            {
                DUE_DBbackup.DBbackUp_EasyPos(registryRead, pathtosave, _typeWS);
            }

            //alleghiamo il file se lo troviamo
            if (System.IO.File.Exists(_pathAttach)) saveFile.simpleSaveFile(_pathAttach, pathtosave + @"\AttachedFile\");
            // By this point the attachment has been copied into AttachedFile, but only if its path
            // names an existing file. File.Exists returns false for a null or empty path, so
            // having no attachment is not an error.
            bkgWorker.ReportProgress(0, "endBackup");
            //recupero informazioni per riempiere il file xml
            String licenseKey = Utility.getLicenseKey(registryRead.InstallDirectory);
            int isEasyPOS = 2;
            // This is a separate mapping from easypos: RETAIL gives 1 and any other type gives 2
            // for getVersionExe.
            if (_typeSW == "RETAIL") isEasyPOS = 1;
            String versionExe = Utility.getVersionExe(registryRead.InstallDirectory, isEasyPOS); ;
            String _analysis = string.Format("Cliente: {4}\r\nRivenditore: {5}\r\nSW: {0} \r\nEXE: {3}\r\nPostazione: {1} \r\nLicenseKey: {2}", _typeSW, _typeWS, licenseKey, versionExe,_nameCustomer,_rivenditore);
            // This multi-line summary matches no case in UpdateGui, so it passes through the
            // switch without any form call. The same is true of FullBackupComplited further down.
            bkgWorker.ReportProgress(0, _analysis);

            //redigiamo il file XML
            bkgWorker.ReportProgress(0, "startXml");
            // Runs after all the copies so that Analysis.xml is written into pathtosave and ends
            // up inside the zip.
            DUE_ManageXml.createXML(pathtosave, _typeSW, _typeWS, licenseKey, versionExe, msgLog, _nameCustomer, _pathAttach,_rivenditore);
            bkgWorker.ReportProgress(0, "endXml");

            bkgWorker.ReportProgress(0, "startzip");
            //Facciamo uno zip veloce
            String pathDirDest = pathToZip + @"\" + _nameCustomer + "_" + _typeSW + "_" + DateTime.Now.ToString("ddMMyyyy") + ".zip";
            DUE_manageZIP.createFastZip(pathtosave, pathDirDest);
            bkgWorker.ReportProgress(0, "endZip");
            bkgWorker.ReportProgress(0, "FullBackupComplited");
            e.Result = datiLavoro;
            // This is the last tag. The form is closed by UpdateGui on the thread that owns it,
            // not from the worker.
            bkgWorker.ReportProgress(0, "closeForm");
    
        }

        /// <summary>
        /// ProgressChanged is raised through the synchronization context captured by
        /// RunWorkerAsync, so when the worker is started from the UI thread these form calls run
        /// there. The percentage is always 0 and only the tag string is used. Tags with no case,
        /// and non-string states, do nothing.
        /// </summary>
        private void UpdateGui(object sender, ProgressChangedEventArgs e)
        {
            switch (e.UserState as string)
            {
                case "startRegistry":
                      waitForm.RegistryStarted();
                      break;
                case "endRegistry":
                      waitForm.RegistryFinished();
                      break;
                case "startIni":
                      waitForm.IniStarted();
                      break;
                case "endIni":
                      waitForm.IniFinished();
                      break;
                case "startLog":
                      waitForm.LogStarted();
                      break;
                case "endLog":
                      waitForm.LogFinished();
                      break;
                case "startRPT":
                      waitForm.RPTStarted();
                      break;
                case "endRPT":
                      waitForm.RPTended();
                      break;
                case "startSTAT":
                     waitForm.STATStarted();
                    break;
                case "endSTAT":
                     waitForm.STATended();
                    break;
                case "startETQ":
                     waitForm.ETQStarted();
                    break;
                case "endETQ":
                     waitForm.ETQended();
                    break;
                case "startBackup":
                      waitForm.BackupStarted();
                      break;
                case "endBackup":
                      waitForm.BackupFinished();
                      break;
                case "startXml":
                      waitForm.XMLStarted();
                      break;
                case "endXml":
                      waitForm.XMLFinished();
                      break;
                case "startzip":
                      waitForm.startzip();
                      break;
                case "endZip":
                      waitForm.endZip();
                      break;
                case "closeForm":
                      waitForm.Close();
                      break;
                      
            }
             
        }
    }
    /// <summary>
    /// Carries the inputs into both workers' DoWork handlers as one object. Each caller fills only
    /// the fields its handler reads.
    /// </summary>
    class DoWorkArguments
    {
        public string softwareType;
        public string pcType;
        public string customerName;
        public string rivenditore;
        public string destinationPath;
        public Boolean isSend;
        public string mailAttachFile;
        /// <summary>
        /// Supplies DirectorySave and DirectoryZip to the backup worker. SendBgW leaves it null.
        /// </summary>
        public DirectoryUsing directory;
        
    }
}
