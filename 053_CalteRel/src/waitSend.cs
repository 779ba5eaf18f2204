/*
 * Lays out a small borderless window with two disabled checkboxes, one for the FTP upload and one
 * for sending the mail. The second constructor builds the controls and passes this form, with the
 * caller's values, to SendBgW.executeSendBgW. The start and end methods make each step bold, then
 * set it back to regular and tick it.
 */
using System.Data.Odbc;
using System.Data.SqlClient;
using System.IO.Compression;
using Microsoft.Win32;
using System.Security.Principal;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CalteRel
{
    public class waitSend : Form
    {
        private PictureBox pictureBox1;
        private CheckBox CB_uploadFTP;
        private CheckBox CB_sendMail;
        /// <summary>
        /// Never gets a Container here, so Dispose skips it through the null check.
        /// </summary>
        private IContainer components = null;

        public waitSend()
        {
            InitializeComponent();
           
        }

        public waitSend(string softwareType, string typeWorkStation, string customerName, string pathDirectory)
        {
            InitializeComponent();
            SendBgW backupInstance = new SendBgW();
            backupInstance.executeSendBgW(softwareType,customerName,"", pathDirectory, this);
        }

        public void startFTP()
        {
            CB_uploadFTP.Font = new Font(CB_uploadFTP.Font, FontStyle.Bold);
        }
        public void endFTP()
        {
            CB_uploadFTP.Font = new Font(CB_uploadFTP.Font, FontStyle.Regular);
            CB_uploadFTP.Checked = true;
        }
        public void startSendMail()
        {
            CB_sendMail.Font = new Font(CB_sendMail.Font, FontStyle.Bold);
        }
        public void endSendMail()
        {
            CB_sendMail.Font = new Font(CB_sendMail.Font, FontStyle.Regular);
            CB_sendMail.Checked = true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Places the two checkboxes side by side at y = 36, below the 227-pixel-wide banner, in a
        /// 231 by 60 client area.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(waitSend));
            this.pictureBox1 = new PictureBox();
            this.CB_uploadFTP = new CheckBox();
            this.CB_sendMail = new CheckBox();
            ((ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new Point(3, 3);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new Size(227, 26);
            this.pictureBox1.TabIndex = 0;
            this.pictureBox1.TabStop = false;
            // 
            // CB_uploadFTP
            // 
            this.CB_uploadFTP.AutoSize = true;
            this.CB_uploadFTP.Enabled = false;
            this.CB_uploadFTP.Location = new Point(3, 36);
            this.CB_uploadFTP.Name = "CB_uploadFTP";
            this.CB_uploadFTP.Size = new Size(83, 17);
            this.CB_uploadFTP.TabIndex = 2;
            this.CB_uploadFTP.Text = "Upload FTP";
            this.CB_uploadFTP.UseVisualStyleBackColor = true;
            // 
            // CB_sendMail
            // 
            this.CB_sendMail.AutoSize = true;
            this.CB_sendMail.Enabled = false;
            this.CB_sendMail.Location = new Point(118, 36);
            this.CB_sendMail.Name = "CB_sendMail";
            this.CB_sendMail.Size = new Size(77, 17);
            this.CB_sendMail.TabIndex = 3;
            this.CB_sendMail.Text = "Invio MAIL";
            this.CB_sendMail.UseVisualStyleBackColor = true;
            // 
            // waitSend
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(231, 60);
            this.Controls.Add(this.CB_sendMail);
            this.Controls.Add(this.CB_uploadFTP);
            this.Controls.Add(this.pictureBox1);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.Name = "waitSend";
            this.Text = "Invio";
            ((ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
