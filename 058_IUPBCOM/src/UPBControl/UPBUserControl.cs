using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using UPBSimpleClient;

namespace UPBControl
{
    /// <summary>
    /// finestra di lettura dei buoni pasto per un conto: codice, lista dei buoni letti, totale
    /// </summary>
    public class UPBUserControl : UserControl
    {
        #region declaration
        private BuoniPasto buoniPasto;
        private decimal _valoreConto;

        private TextBox txtCodice;
        private Button btnLeggi;
        private ListView lstBuoni;
        private Label lblTotale;
        private Label lblMessaggio;
        private Button btnOk;
        private Button btnAnnulla;
        #endregion
        #region CostructorRegion
        public UPBUserControl(decimal valoreConto, int reciptNumber, int cashierID)
        {
            _valoreConto = valoreConto;
            buoniPasto = new BuoniPasto(reciptNumber.ToString(), cashierID.ToString());
            InitializeComponent();
        }
        #endregion
        #region PublicRegion
        /// <summary>
        /// apro la finestra di lettura; OK conferma i buoni letti
        /// </summary>
        public DialogResult OpenForm()
        {
            using (Form form = new Form())
            {
                form.Text = "Buoni pasto";
                form.FormBorderStyle = FormBorderStyle.FixedDialog;
                form.StartPosition = FormStartPosition.CenterScreen;
                form.ClientSize = this.Size;
                form.AcceptButton = btnLeggi;
                form.CancelButton = btnAnnulla;
                form.Controls.Add(this);
                lblMessaggio.Text = string.Empty;
                AggiornaLista();
                form.Shown += (s, e) => txtCodice.Focus();

                DialogResult result = form.ShowDialog();
                // il controllo resta per le chiamate successive
                form.Controls.Remove(this);
                return result;
            }
        }
        /// <summary>
        /// buoni letti e validati fino a questo momento
        /// </summary>
        public List<ReportData> GetActualData()
        {
            return buoniPasto.ListaCodici;
        }
        /// <summary>
        /// brucio tutti i buoni letti
        /// </summary>
        public List<ReportData> BruciaBuoniPasto()
        {
            return buoniPasto.BurnAll();
        }
        /// <summary>
        /// annullo le validazioni dei buoni letti
        /// </summary>
        public void AnnullaValidazione()
        {
            buoniPasto.AnnullaAll();
        }
        #endregion
        #region PrivateRegion
        private void InitializeComponent()
        {
            Label lblCodice = new Label { Text = "Codice buono", Location = new Point(10, 12), AutoSize = true };
            txtCodice = new TextBox { Name = "txtCodice", Location = new Point(100, 9), Width = 200 };
            btnLeggi = new Button { Name = "btnLeggi", Text = "Leggi", Location = new Point(310, 7), Width = 80 };
            lstBuoni = new ListView { Name = "lstBuoni", Location = new Point(10, 40), Size = new Size(380, 180), View = View.Details, FullRowSelect = true };
            lstBuoni.Columns.Add("Codice", 250);
            lstBuoni.Columns.Add("Importo", 110, HorizontalAlignment.Right);
            lblTotale = new Label { Name = "lblTotale", Location = new Point(10, 228), Size = new Size(380, 20) };
            lblMessaggio = new Label { Name = "lblMessaggio", Location = new Point(10, 250), Size = new Size(380, 34), ForeColor = Color.DarkRed };
            btnOk = new Button { Name = "btnOk", Text = "OK", Location = new Point(220, 290), Width = 80, DialogResult = DialogResult.OK };
            btnAnnulla = new Button { Name = "btnAnnulla", Text = "Annulla", Location = new Point(310, 290), Width = 80, DialogResult = DialogResult.Cancel };
            btnLeggi.Click += new EventHandler(btnLeggi_Click);

            this.Size = new Size(400, 325);
            this.Dock = DockStyle.Fill;
            this.Controls.AddRange(new Control[] { lblCodice, txtCodice, btnLeggi, lstBuoni, lblTotale, lblMessaggio, btnOk, btnAnnulla });
        }

        private void btnLeggi_Click(object sender, EventArgs e)
        {
            string codice = txtCodice.Text.Trim();
            if (codice.Length == 0) return;
            try
            {
                decimal importo = buoniPasto.ReadNew(codice);
                lblMessaggio.Text = "Buono " + codice + ": " + importo.ToString("N2");
            }
            catch (Exception ex)
            {
                lblMessaggio.Text = ex.Message;
            }
            txtCodice.Clear();
            txtCodice.Focus();
            AggiornaLista();
        }

        private void AggiornaLista()
        {
            lstBuoni.Items.Clear();
            foreach (ReportData ci in buoniPasto.ListaCodici)
            {
                lstBuoni.Items.Add(new ListViewItem(new string[] { ci.Code, ci.Amount.ToString("N2") }));
            }
            lblTotale.Text = "Totale buoni: " + buoniPasto.TotalNow().ToString("N2") + "  -  Conto: " + _valoreConto.ToString("N2");
        }
        #endregion
    }
}
