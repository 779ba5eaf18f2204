/*
 * Lays out a borderless, always-on-top window with nine disabled checkboxes, one per backup step,
 * and lets other code report how each step is going. The second constructor builds the controls
 * and at once hands this form, with the caller's settings, to BackUpBgW.executeBackUpBgW. Each
 * step pairs a Started method, which makes the step's label bold, with a Finished method, which
 * puts the regular style back and ticks the box. All of these change WinForms controls, so they
 * must run on the thread that created the form.
 */
using Ionic.Zip;
using System.IO;
using System.Xml.Serialization;
using System.Data.Odbc;
using System.Data.SqlClient;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CalteRel
{
    public class waitForm : Form
    {
        private string softwareType;
        private string typeWorkStation;
        private string customerName;
        private string p;
        private string pathToSave;

        private System.Windows.Forms.Timer timer1;
        private PictureBox pictureBox1;
        /// <summary>
        /// InitializeComponent disables every checkbox, so only the progress methods below can tick
        /// them and the user never can; setting Checked still works on a disabled box.
        /// </summary>
        private CheckBox CB_dbBackup;
        private CheckBox CB_iniFiles;
        private CheckBox CB_logFile;
        private CheckBox CB_fileREG;
        private CheckBox CB_analysisFile;
        private CheckBox CB_fileZIP;
        private CheckBox CB_rpt;
        private CheckBox CB_stat;
        private CheckBox CB_Etichette;
        /// <summary>
        /// Owns timer1, which is created inside this container, so disposing the container in
        /// Dispose also frees the timer.
        /// </summary>
        private IContainer components = null;

        public waitForm()
        {
            InitializeComponent();
        }

        public waitForm(string softwareType, string typeWorkStation, string customerName, string p, string pathToSave, bool send)
        {
            InitializeComponent();
            BackUpBgW backupInstance = new BackUpBgW();
            backupInstance.executeBackUpBgW(softwareType, typeWorkStation, customerName, p, pathToSave, this,send);
        }

        public void RegistryStarted()
        {
            // new Font(prototype, style) keeps the family and size of the current font and changes
            // only the style, so repeated Started and Finished calls switch bold on and off
            // without changing the text size.
            CB_fileREG.Font = new Font(CB_fileREG.Font,FontStyle.Bold);
        }

        public void RegistryFinished()
        {
            CB_fileREG.Font = new Font(CB_fileREG.Font, FontStyle.Regular);
            // Finished does not rely on Started having run: it always sets the regular style and
            // ticks the box, so calling it on its own still marks the step as done.
            CB_fileREG.Checked = true;
        }

        public void IniStarted()
        {
            CB_iniFiles.Font = new Font(CB_iniFiles.Font, FontStyle.Bold);
        }

        public void IniFinished()
        {
            CB_iniFiles.Font = new Font(CB_iniFiles.Font, FontStyle.Regular);
            CB_iniFiles.Checked = true;
        }

        public void LogStarted()
        {
            CB_logFile.Font = new Font(CB_logFile.Font, FontStyle.Bold);
        }

        public void LogFinished()
        {
            CB_logFile.Font = new Font(CB_logFile.Font, FontStyle.Regular);
            CB_logFile.Checked = true;
        }

        public void BackupStarted()
        {
            CB_dbBackup.Font = new Font(CB_dbBackup.Font, FontStyle.Bold);
        }

        public void BackupFinished()
        {
            CB_dbBackup.Font = new Font(CB_dbBackup.Font, FontStyle.Regular);
            CB_dbBackup.Checked = true;
        }

        public void XMLStarted()
        {
            CB_analysisFile.Font = new Font(CB_dbBackup.Font, FontStyle.Bold);
        }

        public void XMLFinished()
        {
            CB_analysisFile.Font = new Font(CB_dbBackup.Font, FontStyle.Regular);
            CB_analysisFile.Checked = true;
        }

        public void startzip()
        {
            CB_fileZIP.Font = new Font(CB_fileZIP.Font, FontStyle.Bold);
        }

        public void endZip()
        {
            CB_fileZIP.Font = new Font(CB_fileZIP.Font, FontStyle.Regular);
            CB_fileZIP.Checked = true;
        }

        public void RPTStarted()
        {
            CB_rpt.Font = new Font(CB_rpt.Font, FontStyle.Bold);
        }

        public void RPTended()
        {
            CB_rpt.Font = new Font(CB_rpt.Font, FontStyle.Regular);
            CB_rpt.Checked = true;
        }

        public void STATStarted()
        {
            CB_stat.Font = new Font(CB_stat.Font, FontStyle.Bold);
        }

        public void STATended()
        {
            CB_stat.Font = new Font(CB_stat.Font, FontStyle.Regular);
            CB_stat.Checked = true;
        }

        public void ETQStarted()
        {
            CB_Etichette.Font = new Font(CB_Etichette.Font, FontStyle.Bold);
        }

        public void ETQended()
        {
            CB_Etichette.Font = new Font(CB_Etichette.Font, FontStyle.Regular);
            CB_Etichette.Checked = true;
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
        /// Places the checkboxes in two columns, at x = 12 and x = 127, with rows about 23 pixels
        /// apart, inside a 251 by 172 client area. SuspendLayout and ResumeLayout batch the changes
        /// so the layout is worked out once at the end.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(waitForm));
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.pictureBox1 = new PictureBox();
            this.CB_dbBackup = new CheckBox();
            this.CB_iniFiles = new CheckBox();
            this.CB_logFile = new CheckBox();
            this.CB_fileREG = new CheckBox();
            this.CB_analysisFile = new CheckBox();
            this.CB_fileZIP = new CheckBox();
            this.CB_rpt = new CheckBox();
            this.CB_stat = new CheckBox();
            this.CB_Etichette = new CheckBox();
            ((ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new Point(12, 12);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new Size(227, 24);
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            // 
            // CB_dbBackup
            // 
            this.CB_dbBackup.AutoSize = true;
            this.CB_dbBackup.Enabled = false;
            this.CB_dbBackup.Location = new Point(127, 91);
            this.CB_dbBackup.Name = "CB_dbBackup";
            this.CB_dbBackup.Size = new Size(112, 17);
            this.CB_dbBackup.TabIndex = 2;
            this.CB_dbBackup.Text = "BackUp database";
            this.CB_dbBackup.UseVisualStyleBackColor = true;
            // 
            // CB_iniFiles
            // 
            this.CB_iniFiles.AutoSize = true;
            this.CB_iniFiles.Enabled = false;
            this.CB_iniFiles.Location = new Point(12, 67);
            this.CB_iniFiles.Name = "CB_iniFiles";
            this.CB_iniFiles.Size = new Size(59, 17);
            this.CB_iniFiles.TabIndex = 3;
            this.CB_iniFiles.Text = "File INI";
            this.CB_iniFiles.UseVisualStyleBackColor = true;
            // 
            // CB_logFile
            // 
            this.CB_logFile.AutoSize = true;
            this.CB_logFile.Enabled = false;
            this.CB_logFile.Location = new Point(12, 91);
            this.CB_logFile.Name = "CB_logFile";
            this.CB_logFile.Size = new Size(67, 17);
            this.CB_logFile.TabIndex = 4;
            this.CB_logFile.Text = "File LOG";
            this.CB_logFile.UseVisualStyleBackColor = true;
            // 
            // CB_fileREG
            // 
            this.CB_fileREG.AutoSize = true;
            this.CB_fileREG.Enabled = false;
            this.CB_fileREG.Location = new Point(12, 44);
            this.CB_fileREG.Name = "CB_fileREG";
            this.CB_fileREG.Size = new Size(86, 17);
            this.CB_fileREG.TabIndex = 5;
            this.CB_fileREG.Text = "Copia registri";
            this.CB_fileREG.UseVisualStyleBackColor = true;
            // 
            // CB_analysisFile
            // 
            this.CB_analysisFile.AutoSize = true;
            this.CB_analysisFile.Enabled = false;
            this.CB_analysisFile.Location = new Point(127, 114);
            this.CB_analysisFile.Name = "CB_analysisFile";
            this.CB_analysisFile.Size = new Size(74, 17);
            this.CB_analysisFile.TabIndex = 6;
            this.CB_analysisFile.Text = "File analisi";
            this.CB_analysisFile.UseVisualStyleBackColor = true;
            // 
            // CB_fileZIP
            // 
            this.CB_fileZIP.AutoSize = true;
            this.CB_fileZIP.Enabled = false;
            this.CB_fileZIP.Location = new Point(127, 135);
            this.CB_fileZIP.Name = "CB_fileZIP";
            this.CB_fileZIP.Size = new Size(93, 17);
            this.CB_fileZIP.TabIndex = 7;
            this.CB_fileZIP.Text = "Creazione ZIP";
            this.CB_fileZIP.UseVisualStyleBackColor = true;
            // 
            // CB_rpt
            // 
            this.CB_rpt.AutoSize = true;
            this.CB_rpt.Enabled = false;
            this.CB_rpt.Location = new Point(12, 115);
            this.CB_rpt.Name = "CB_rpt";
            this.CB_rpt.Size = new Size(58, 17);
            this.CB_rpt.TabIndex = 8;
            this.CB_rpt.Text = "Report";
            this.CB_rpt.UseVisualStyleBackColor = true;
            // 
            // CB_stat
            // 
            this.CB_stat.AutoSize = true;
            this.CB_stat.Enabled = false;
            this.CB_stat.Location = new Point(127, 44);
            this.CB_stat.Name = "CB_stat";
            this.CB_stat.Size = new Size(75, 17);
            this.CB_stat.TabIndex = 9;
            this.CB_stat.Text = "Statistiche";
            this.CB_stat.UseVisualStyleBackColor = true;
            // 
            // CB_Etichette
            // 
            this.CB_Etichette.AutoSize = true;
            this.CB_Etichette.Enabled = false;
            this.CB_Etichette.Location = new Point(127, 67);
            this.CB_Etichette.Name = "CB_Etichette";
            this.CB_Etichette.Size = new Size(68, 17);
            this.CB_Etichette.TabIndex = 10;
            this.CB_Etichette.Text = "Etichette";
            this.CB_Etichette.UseVisualStyleBackColor = true;
            // 
            // waitForm
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(251, 172);
            this.Controls.Add(this.CB_Etichette);
            this.Controls.Add(this.CB_stat);
            this.Controls.Add(this.CB_rpt);
            this.Controls.Add(this.CB_fileZIP);
            this.Controls.Add(this.CB_analysisFile);
            this.Controls.Add(this.CB_fileREG);
            this.Controls.Add(this.CB_logFile);
            this.Controls.Add(this.CB_iniFiles);
            this.Controls.Add(this.CB_dbBackup);
            this.Controls.Add(this.pictureBox1);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.Name = "waitForm";
            this.Text = "Backup";
            this.TopMost = true;
            ((ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
