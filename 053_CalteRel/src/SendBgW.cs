/*
 * Uploads a finished backup zip by FTP and then sends it by mail on a BackgroundWorker, updating a
 * waitSend form as it goes. executeSendBgW stores the form and the worker in fields.
 * ExecuteSendWork reports a string tag before and after each step, and updateGuiSendWait turns
 * those tags into form calls, closing the form on closeForm.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace CalteRel
{
    class SendBgW
    {

        private waitSend waitSendForm = null;

        private BackgroundWorker bkgWorker = null;

       
        public void executeSendBgW(string _typeSW, String customerName, String attachedFile, string destinationPath, waitSend _waitSendForm)
        {

            waitSendForm = _waitSendForm;
            bkgWorker = new BackgroundWorker();
            bkgWorker.WorkerReportsProgress = true;
            bkgWorker.WorkerSupportsCancellation = true;

            bkgWorker.DoWork += new DoWorkEventHandler(ExecuteSendWork);
            bkgWorker.ProgressChanged += new ProgressChangedEventHandler(updateGuiSendWait);
            bkgWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(sendWorkCompleted);

            // destinationPath is the zip file itself, not a folder. directory stays null because
            // sending never reads it.
            bkgWorker.RunWorkerAsync(new DoWorkArguments() { softwareType = _typeSW, customerName = customerName, destinationPath = destinationPath, mailAttachFile = attachedFile, isSend=true });


        }

        private void ExecuteSendWork(object sender, DoWorkEventArgs e)
        {
            DoWorkArguments datiLavoro = (DoWorkArguments)e.Argument;
            String pathZip = datiLavoro.destinationPath;
            // Always empty, so sendMail receives an empty reseller name.
            String rivenditore = "";
            bkgWorker.ReportProgress(0, "startFTP");
            // The mail is sent only after the FTP call returns. If sendFTPfile throws, the mail
            // step is skipped and the error reaches sendWorkCompleted through e.Error.
            Send.sendFTPfile(pathZip);
            bkgWorker.ReportProgress(0, "endFTP");
            bkgWorker.ReportProgress(0, "startSendMail");
            Send.sendMail(pathZip,rivenditore);
            bkgWorker.ReportProgress(0, "endSendMail");

            bkgWorker.ReportProgress(0, "completeSend");

            bkgWorker.ReportProgress(0, "closeForm");
        }

        private void sendWorkCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
            {
                MessageBox.Show(e.Error.Message);
                this.waitSendForm.Close();
            }
        }

        private void updateGuiSendWait(object sender, ProgressChangedEventArgs e)
        {
            switch (e.UserState as string)
            {
                case "startFTP":
                    this.waitSendForm.startFTP();
                    break;

                case "endFTP":
                    this.waitSendForm.endFTP();
                    break;

                case "startSendMail":
                    this.waitSendForm.startSendMail();
                    break;

                case "endSendMail":
                    this.waitSendForm.endSendMail();
                    break;

                case "closeForm":
                    this.waitSendForm.Close();
                    break;
                // completeSend changes nothing on the form. Closing is left to closeForm.
                case "completeSend":
                    break;
            }
        }
    }
}
