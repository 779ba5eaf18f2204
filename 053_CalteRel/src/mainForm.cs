/*
 * The backup tool's window: it collects the software (RETAIL for DUE, EasyPOS), the workstation (Server or Client),
 * the customer, a file to attach and the destination folder, and opens waitForm for the backup; it sends a backup
 * zip through waitSend; it restores the backup zip named in the same field through RestoreBgW and the window waitRestore.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace CalteRel
{
    public class mainForm : Form
    {
        private ComboBox CB_software;
        private ComboBox CB_workStation;
        private TextBox TB_customer;
        private TextBox TB_attach;
        private TextBox TB_destination;
        private TextBox TB_zip;
        private Button BT_backup;
        private Button BT_send;
        private Button BT_restore;

        public mainForm()
        {
            InitializeComponent();
        }

        private void BT_backup_Click(object sender, EventArgs e)
        {
            using (waitForm wait = new waitForm(CB_software.Text, CB_workStation.Text, TB_customer.Text, TB_attach.Text, TB_destination.Text, false))
                wait.ShowDialog(this);
        }

        private void BT_send_Click(object sender, EventArgs e)
        {
            using (waitSend wait = new waitSend(CB_software.Text, CB_workStation.Text, TB_customer.Text, TB_zip.Text))
                wait.ShowDialog(this);
        }

        private void BT_restore_Click(object sender, EventArgs e)
        {
            using (waitRestore wait = new waitRestore())
            {
                new RestoreBgW().executeRestoreBgW(TB_zip.Text, wait);
                wait.ShowDialog(this);
            }
        }

        private void InitializeComponent()
        {
            this.CB_software = new ComboBox();
            this.CB_workStation = new ComboBox();
            this.TB_customer = new TextBox();
            this.TB_attach = new TextBox();
            this.TB_destination = new TextBox();
            this.TB_zip = new TextBox();
            this.BT_backup = new Button();
            this.BT_send = new Button();
            this.BT_restore = new Button();
            this.SuspendLayout();
            string[] labels = { "Software", "Postazione", "Cliente", "File allegato", "Cartella destinazione", "File da inviare" };
            Control[] fields = { CB_software, CB_workStation, TB_customer, TB_attach, TB_destination, TB_zip };
            string[] names = { "CB_software", "CB_workStation", "TB_customer", "TB_attach", "TB_destination", "TB_zip" };
            for (int i = 0; i < fields.Length; i++)
            {
                this.Controls.Add(new Label { Text = labels[i], Location = new Point(12, 15 + i * 28), Size = new Size(120, 17) });
                fields[i].Name = names[i];
                fields[i].Location = new Point(135, 12 + i * 28);
                fields[i].Size = new Size(260, 20);
                fields[i].TabIndex = i;
                this.Controls.Add(fields[i]);
            }
            this.CB_software.DropDownStyle = ComboBoxStyle.DropDownList;
            this.CB_software.Items.AddRange(new object[] { "RETAIL", "EasyPOS" });
            this.CB_software.SelectedIndex = 0;
            this.CB_workStation.DropDownStyle = ComboBoxStyle.DropDownList;
            this.CB_workStation.Items.AddRange(new object[] { "Server", "Client" });
            this.CB_workStation.SelectedIndex = 0;
            this.TB_destination.Text = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Backup");
            // 
            // BT_backup
            // 
            this.BT_backup.Name = "BT_backup";
            this.BT_backup.Location = new Point(135, 185);
            this.BT_backup.Size = new Size(125, 25);
            this.BT_backup.TabIndex = 6;
            this.BT_backup.Text = "Backup";
            this.BT_backup.Click += new EventHandler(this.BT_backup_Click);
            // 
            // BT_send
            // 
            this.BT_send.Name = "BT_send";
            this.BT_send.Location = new Point(270, 185);
            this.BT_send.Size = new Size(125, 25);
            this.BT_send.TabIndex = 7;
            this.BT_send.Text = "Invia";
            this.BT_send.Click += new EventHandler(this.BT_send_Click);
            // 
            // BT_restore
            // 
            this.BT_restore.Name = "BT_restore";
            this.BT_restore.Location = new Point(12, 185);
            this.BT_restore.Size = new Size(115, 25);
            this.BT_restore.TabIndex = 8;
            this.BT_restore.Text = "Ripristino";
            this.BT_restore.Click += new EventHandler(this.BT_restore_Click);
            // 
            // mainForm
            // 
            this.ClientSize = new Size(410, 222);
            this.Controls.Add(this.BT_backup);
            this.Controls.Add(this.BT_send);
            this.Controls.Add(this.BT_restore);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "mainForm";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Backup";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
