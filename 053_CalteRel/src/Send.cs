using System;
using System.IO;
using System.Net;
using System.Net.Mail;
using System.Windows.Forms;
using CalteRel.Properties;

namespace CalteRel
{
    class Send
    {
        /// <summary>
        /// Carica il file sul server FTP dell'assistenza (impostazioni FtpServer, FtpUser, FtpPassword)
        /// </summary>
        public static void sendFTPfile(string _file)
        {
            DUE_Log.savelog("Start FTP upload");
            try
            {
                FtpWebRequest request = (FtpWebRequest)WebRequest.Create("ftp://" + Settings.Default.FtpServer + "/" + savedirectory.fileName(_file));
                request.Method = WebRequestMethods.Ftp.UploadFile;
                request.Credentials = new NetworkCredential(Settings.Default.FtpUser, Settings.Default.FtpPassword);
                request.UseBinary = true;
                request.UsePassive = true;
                byte[] content = File.ReadAllBytes(_file);
                request.ContentLength = content.Length;
                using (Stream stream = request.GetRequestStream())
                    stream.Write(content, 0, content.Length);
                using (FtpWebResponse response = (FtpWebResponse)request.GetResponse())
                    DUE_Log.savelog("End FTP upload: " + response.StatusDescription);
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore FTP upload: \n\r{0}", ex));
                MessageBox.Show("Errore nell'invio FTP", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }

        /// <summary>
        /// Avvisa l'assistenza per mail del file inviato (impostazioni MailServer, MailPort, MailFrom, MailTo)
        /// </summary>
        public static void sendMail(string _file, string _rivenditore)
        {
            DUE_Log.savelog("Start send mail");
            try
            {
                string name = savedirectory.fileName(_file);
                using (MailMessage mail = new MailMessage(Settings.Default.MailFrom, Settings.Default.MailTo))
                {
                    mail.Subject = "Backup " + name;
                    mail.Body = String.Format("File: {0}\r\nRivenditore: {1}\r\nData: {2}", name, _rivenditore, DateTime.Now.ToString("dd/MM/yyyy HH:mm"));
                    using (SmtpClient client = new SmtpClient(Settings.Default.MailServer, Settings.Default.MailPort))
                        client.Send(mail);
                }
                DUE_Log.savelog("End send mail");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore send mail: \n\r{0}", ex));
                MessageBox.Show("Errore nell'invio della mail", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
            }
        }
    }
}
