/*
 * Lays out a borderless restore window with seven disabled checkboxes, one per restore step, from
 * extracting the zip through aligning the registry. Callers drive it step by step: each start
 * method makes the step's label bold, and the matching end method puts the regular style back and
 * ticks the box. Unlike the backup window, it has no constructor that starts any work, so the
 * caller creates it and reports progress itself, from the UI thread.
 */
using Ionic.Zip;
using System.Data.Odbc;
using System.Data.SqlClient;
using System.IO.Compression;
using System.Management;
using Microsoft.Win32;
using System.Xml.Serialization;
using System.Security.Principal;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CalteRel
{
    public class waitRestore : Form
    {
        private PictureBox pictureBox2;
        private CheckBox CB_restoreDB;
        private CheckBox CB_iniCopy;
        private CheckBox CB_restoreStat;
        private CheckBox CB_restoreReport;
        private CheckBox CB_installRegistry;
        private CheckBox CB_allignRegistry;
        private CheckBox CB_extract;
        /// <summary>
        /// Stays null because InitializeComponent never creates a Container here, so the null check
        /// in Dispose is what keeps the call from failing.
        /// </summary>
        private IContainer components = null;

        public waitRestore()
        {
            InitializeComponent();
        }

        public void startExctract()
        {
            CB_extract.Font = new Font(CB_extract.Font, FontStyle.Bold);
        }

        public void endExtract()
        {
            CB_extract.Font = new Font(CB_extract.Font, FontStyle.Regular);
            // Setting Checked works even though the box is disabled; Enabled = false only stops
            // the user from changing it.
            CB_extract.Checked = true;
        }

        /// <summary>
        /// Each call builds a new Font from the current one with only the style changed, so the
        /// family and size set in InitializeComponent stay the same.
        /// </summary>
        public void startRestoreDB()
        {
            CB_restoreDB.Font = new Font(CB_restoreDB.Font, FontStyle.Bold);
        }

        public void endRestoreDB()
        {
            CB_restoreDB.Font = new Font(CB_restoreDB.Font, FontStyle.Regular);
            CB_restoreDB.Checked = true;
        }

        public void startCopyINI()
        {
            CB_iniCopy.Font = new Font(CB_iniCopy.Font, FontStyle.Bold);
        }

        public void endCopyINI()
        {
            CB_iniCopy.Font = new Font(CB_iniCopy.Font, FontStyle.Regular);
            CB_iniCopy.Checked = true;
        }

        public void startRestoreStat()
        {
            CB_restoreStat.Font = new Font(CB_restoreStat.Font, FontStyle.Bold);
        }

        public void endRestoreStat()
        {
            CB_restoreStat.Font = new Font(CB_restoreStat.Font, FontStyle.Regular);
            CB_restoreStat.Checked = true;
        }

        public void startCopyReport()
        {
            CB_restoreReport.Font = new Font(CB_restoreReport.Font, FontStyle.Bold);
        }

        public void endCopyReport()
        {
            CB_restoreReport.Font = new Font(CB_restoreReport.Font, FontStyle.Regular);
            CB_restoreReport.Checked = true;
        }

        public void startRestoreRegistry()
        {
            CB_installRegistry.Font = new Font(CB_installRegistry.Font, FontStyle.Bold);
        }

        public void endRestoreRegistry()
        {
            CB_installRegistry.Font = new Font(CB_installRegistry.Font, FontStyle.Regular);
            CB_installRegistry.Checked = true;
        }

        public void startAllignRegistry()
        {
            CB_allignRegistry.Font = new Font(CB_installRegistry.Font, FontStyle.Bold);
        }

        public void endAllignRegistry()
        {
            CB_allignRegistry.Font = new Font(CB_allignRegistry.Font, FontStyle.Regular);
            CB_allignRegistry.Checked = true;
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
        /// Puts extract, DB, INI and statistics in the left column at x = 15, and report and both
        /// registry steps in the right column at x = 120, all within a 240 by 142 client area.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(waitRestore));
            this.pictureBox2 = new PictureBox();
            this.CB_restoreDB = new CheckBox();
            this.CB_iniCopy = new CheckBox();
            this.CB_restoreStat = new CheckBox();
            this.CB_restoreReport = new CheckBox();
            this.CB_installRegistry = new CheckBox();
            this.CB_allignRegistry = new CheckBox();
            this.CB_extract = new CheckBox();
            ((ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBox2
            // 
            this.pictureBox2.Image = ((Image)(resources.GetObject("pictureBox2.Image")));
            this.pictureBox2.Location = new Point(6, 12);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new Size(222, 24);
            this.pictureBox2.TabIndex = 2;
            this.pictureBox2.TabStop = false;
            // 
            // CB_restoreDB
            // 
            this.CB_restoreDB.AutoSize = true;
            this.CB_restoreDB.Enabled = false;
            this.CB_restoreDB.Location = new Point(15, 64);
            this.CB_restoreDB.Name = "CB_restoreDB";
            this.CB_restoreDB.Size = new Size(81, 17);
            this.CB_restoreDB.TabIndex = 3;
            this.CB_restoreDB.Text = "Restore DB";
            this.CB_restoreDB.UseVisualStyleBackColor = true;
            // 
            // CB_iniCopy
            // 
            this.CB_iniCopy.AutoSize = true;
            this.CB_iniCopy.Enabled = false;
            this.CB_iniCopy.Location = new Point(15, 88);
            this.CB_iniCopy.Name = "CB_iniCopy";
            this.CB_iniCopy.Size = new Size(70, 17);
            this.CB_iniCopy.TabIndex = 4;
            this.CB_iniCopy.Text = "Copia INI";
            this.CB_iniCopy.UseVisualStyleBackColor = true;
            // 
            // CB_restoreStat
            // 
            this.CB_restoreStat.AutoSize = true;
            this.CB_restoreStat.Enabled = false;
            this.CB_restoreStat.Location = new Point(15, 112);
            this.CB_restoreStat.Name = "CB_restoreStat";
            this.CB_restoreStat.Size = new Size(105, 17);
            this.CB_restoreStat.TabIndex = 5;
            this.CB_restoreStat.Text = "Copia Statistiche";
            this.CB_restoreStat.UseVisualStyleBackColor = true;
            // 
            // CB_restoreReport
            // 
            this.CB_restoreReport.AutoSize = true;
            this.CB_restoreReport.Enabled = false;
            this.CB_restoreReport.Location = new Point(120, 44);
            this.CB_restoreReport.Name = "CB_restoreReport";
            this.CB_restoreReport.Size = new Size(83, 17);
            this.CB_restoreReport.TabIndex = 6;
            this.CB_restoreReport.Text = "Copia report";
            this.CB_restoreReport.UseVisualStyleBackColor = true;
            // 
            // CB_installRegistry
            // 
            this.CB_installRegistry.AutoSize = true;
            this.CB_installRegistry.Enabled = false;
            this.CB_installRegistry.Location = new Point(120, 68);
            this.CB_installRegistry.Name = "CB_installRegistry";
            this.CB_installRegistry.Size = new Size(96, 17);
            this.CB_installRegistry.TabIndex = 7;
            this.CB_installRegistry.Text = "Restore registri";
            this.CB_installRegistry.UseVisualStyleBackColor = true;
            // 
            // CB_allignRegistry
            // 
            this.CB_allignRegistry.AutoSize = true;
            this.CB_allignRegistry.Enabled = false;
            this.CB_allignRegistry.Location = new Point(120, 92);
            this.CB_allignRegistry.Name = "CB_allignRegistry";
            this.CB_allignRegistry.Size = new Size(119, 17);
            this.CB_allignRegistry.TabIndex = 8;
            this.CB_allignRegistry.Text = "Allineamento registri";
            this.CB_allignRegistry.UseVisualStyleBackColor = true;
            // 
            // CB_extract
            // 
            this.CB_extract.AutoSize = true;
            this.CB_extract.Enabled = false;
            this.CB_extract.Location = new Point(15, 41);
            this.CB_extract.Name = "CB_extract";
            this.CB_extract.Size = new Size(95, 17);
            this.CB_extract.TabIndex = 9;
            this.CB_extract.Text = "Estrazione ZIP";
            this.CB_extract.UseVisualStyleBackColor = true;
            // 
            // waitRestore
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(240, 142);
            this.Controls.Add(this.CB_extract);
            this.Controls.Add(this.CB_allignRegistry);
            this.Controls.Add(this.CB_installRegistry);
            this.Controls.Add(this.CB_restoreReport);
            this.Controls.Add(this.CB_restoreStat);
            this.Controls.Add(this.CB_iniCopy);
            this.Controls.Add(this.CB_restoreDB);
            this.Controls.Add(this.pictureBox2);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.Name = "waitRestore";
            this.Text = "Restore";
            ((ISupportInitialize)(this.pictureBox2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
