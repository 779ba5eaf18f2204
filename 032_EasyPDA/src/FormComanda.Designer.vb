Partial Class FormComanda
  Inherits System.Windows.Forms.Form

  'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
  'Può essere modificata in Progettazione Windows Form.  
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormComanda))
		Dim Style1 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style()
		Dim Style2 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style()
		Dim Style3 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style()
		Dim Style4 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style()
		Dim Style5 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style()
		Me.mainMenu1 = New System.Windows.Forms.MainMenu()
		Me.MenuItem1 = New System.Windows.Forms.MenuItem()
		Me.MenuItem2 = New System.Windows.Forms.MenuItem()
		Me.MenuItem9 = New System.Windows.Forms.MenuItem()
		Me.MenuItem10 = New System.Windows.Forms.MenuItem()
		Me.MenuItem11 = New System.Windows.Forms.MenuItem()
		Me.MenuItem12 = New System.Windows.Forms.MenuItem()
		Me.MenuItem13 = New System.Windows.Forms.MenuItem()
		Me.MenuPreconto = New System.Windows.Forms.MenuItem()
		Me.MenuPrecontoDefinitivo = New System.Windows.Forms.MenuItem()
		Me.MenuRicevuta = New System.Windows.Forms.MenuItem()
		Me.MenuFattura = New System.Windows.Forms.MenuItem()
		Me.MenuScontrinoFiscale = New System.Windows.Forms.MenuItem()
		Me.MenuItem3 = New System.Windows.Forms.MenuItem()
		Me.MenuItem5 = New System.Windows.Forms.MenuItem()
		Me.MenuItem19 = New System.Windows.Forms.MenuItem()
		Me.MenuItem20 = New System.Windows.Forms.MenuItem()
		Me.MenuItem21 = New System.Windows.Forms.MenuItem()
		Me.MenuSospendiComanda = New System.Windows.Forms.MenuItem()
		Me.MenuItem14 = New System.Windows.Forms.MenuItem()
		Me.MenuItem23 = New System.Windows.Forms.MenuItem()
		Me.MenuItem22 = New System.Windows.Forms.MenuItem()
		Me.mnuSbloccaTasti = New System.Windows.Forms.MenuItem()
		Me.MenuItem24 = New System.Windows.Forms.MenuItem()
		Me.MenuItem25 = New System.Windows.Forms.MenuItem()
		Me.MenuItem26 = New System.Windows.Forms.MenuItem()
		Me.MenuItem27 = New System.Windows.Forms.MenuItem()
		Me.MenuItem28 = New System.Windows.Forms.MenuItem()
		Me.MenuItem29 = New System.Windows.Forms.MenuItem()
		Me.MenuTot = New System.Windows.Forms.MenuItem()
		Me.frameArticoli = New System.Windows.Forms.Panel()
		Me.cmdNuovaRiga = New Due.CF.Components.Due_ImageButton()
		Me.cmdCoperti = New Due.CF.Components.Due_ImageButton()
		Me.txtVisoreBold = New System.Windows.Forms.TextBox()
		Me.cmdTurnoCorrente = New Due.CF.Components.Due_ImageButton()
		Me.grdPietanze = New Due.CF.Components.Due_MobileGrid()
		Me.CommandsPNL = New System.Windows.Forms.Panel()
		Me.lblSala = New System.Windows.Forms.Label()
		Me.cmdAggiungi = New Due.CF.Components.Due_ImageButton()
		Me.cmdVariazioni = New Due.CF.Components.Due_ImageButton()
		Me.cmdDiminuisci = New Due.CF.Components.Due_ImageButton()
		Me.cmdPreferiti = New Due.CF.Components.Due_ImageButton()
		Me.cmdElimina = New Due.CF.Components.Due_ImageButton()
		Me.cmdStampa = New Due.CF.Components.Due_ImageButton()
		Me.cmdNonStampare = New Due.CF.Components.Due_ImageButton()
		Me.cmdModifica = New Due.CF.Components.Due_ImageButton()
		Me.grdCategorie = New Due.CF.Components.Due_MobileGrid()
		Me.txtRicerca = New System.Windows.Forms.TextBox()
		Me.cmdRicercaTutteCategorie = New Due.CF.Components.Due_ImageButton()
		Me.cmdRicerca = New Due.CF.Components.Due_ImageButton()
		Me.cmdClear = New Due.CF.Components.Due_ImageButton()
		Me.frameCodici = New System.Windows.Forms.Panel()
		Me.PietanzaByCodiceLBL = New System.Windows.Forms.Label()
		Me.AggiungiPerCodiceBTN = New Due.CF.Components.Due_ImageButton()
		Me.Due_NumericKeyboard1 = New Due.CF.Components.Due_NumericKeyboard()
		Me.VarCodiceDiminuzione = New Due.CF.Components.Due_ImageButton()
		Me.VarCodiceAggiunta = New Due.CF.Components.Due_ImageButton()
		Me.txtCodice = New System.Windows.Forms.TextBox()
		Me.frameVariazioni = New OpenNETCF.Windows.Forms.GroupBox()
		Me.banner2 = New OpenNETCF.Windows.Forms.GroupBox()
		Me.cmdNascondiVariazioni = New Due.CF.Components.Due_ImageButton()
		Me.lblNomeComanda = New System.Windows.Forms.Label()
		Me.grdVariazioni = New Due.CF.Components.Due_MobileGrid()
		Me.cmdRicercaVariazioni = New Due.CF.Components.Due_ImageButton()
		Me.txtRicercaVariazioni = New System.Windows.Forms.TextBox()
		Me.txtNomeComandaMaster = New System.Windows.Forms.Label()
		Me.cmdAggiungiVarDim = New Due.CF.Components.Due_ImageButton()
		Me.cmdAggiungiVariazione = New Due.CF.Components.Due_ImageButton()
		Me.comboVariazioni = New System.Windows.Forms.ComboBox()
		Me.cmdClearRicercaVariazioni = New Due.CF.Components.Due_ImageButton()
		Me.frameTurni = New System.Windows.Forms.ListBox()
		Me.frameIngredienti = New System.Windows.Forms.Panel()
		Me.ListaIngredienti = New Due.CF.Components.Due_MobileGrid()
		Me.txtVisoreIngredienti = New System.Windows.Forms.TextBox()
		Me.ListaPietanzeIngredienti = New Due.CF.Components.Due_MobileGrid()
		Me.cmdRicercaPietanze_ingredienti = New Due.CF.Components.Due_ImageButton()
		Me.cmdClearIngredienti = New Due.CF.Components.Due_ImageButton()
		Me.cmdRimuoviIngrediente = New Due.CF.Components.Due_ImageButton()
		Me.cmdAggiungiPietanzaDaIngredienti = New Due.CF.Components.Due_ImageButton()
		Me.cmdAggiungiIngrediente = New Due.CF.Components.Due_ImageButton()
		Me.ListaIngredientiSelezionati = New Due.CF.Components.Due_MobileGrid()
		Me.GroupBox3 = New OpenNETCF.Windows.Forms.GroupBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.cmdNascondiIngredienti = New Due.CF.Components.Due_ImageButton()
		Me.TimerTest = New System.Windows.Forms.Timer()
		Me.InputPanel = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
		Me.TimerApertura = New System.Windows.Forms.Timer()
		Me.frameArticoli.SuspendLayout()
		CType(Me.cmdNuovaRiga, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdCoperti, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdTurnoCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.CommandsPNL.SuspendLayout()
		CType(Me.cmdAggiungi, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdVariazioni, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdDiminuisci, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdPreferiti, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdElimina, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdStampa, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdNonStampare, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdModifica, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdRicercaTutteCategorie, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdRicerca, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdClear, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frameCodici.SuspendLayout()
		CType(Me.AggiungiPerCodiceBTN, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.VarCodiceDiminuzione, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.VarCodiceAggiunta, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frameVariazioni.SuspendLayout()
		Me.banner2.SuspendLayout()
		CType(Me.cmdNascondiVariazioni, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdRicercaVariazioni, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAggiungiVarDim, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAggiungiVariazione, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdClearRicercaVariazioni, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frameIngredienti.SuspendLayout()
		CType(Me.cmdRicercaPietanze_ingredienti, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdClearIngredienti, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdRimuoviIngrediente, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAggiungiPietanzaDaIngredienti, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAggiungiIngrediente, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox3.SuspendLayout()
		CType(Me.cmdNascondiIngredienti, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'mainMenu1
		'
		Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
		Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
		Me.mainMenu1.MenuItems.Add(Me.MenuItem3)
		Me.mainMenu1.MenuItems.Add(Me.MenuItem5)
		Me.mainMenu1.MenuItems.Add(Me.MenuTot)
		'
		'MenuItem1
		'
		Me.MenuItem1.Text = "Esc"
		'
		'MenuItem2
		'
		Me.MenuItem2.MenuItems.Add(Me.MenuItem9)
		Me.MenuItem2.MenuItems.Add(Me.MenuItem10)
		Me.MenuItem2.MenuItems.Add(Me.MenuItem11)
		Me.MenuItem2.MenuItems.Add(Me.MenuItem12)
		Me.MenuItem2.MenuItems.Add(Me.MenuItem13)
		Me.MenuItem2.Text = "Stampa"
		'
		'MenuItem9
		'
		Me.MenuItem9.Text = "-"
		'
		'MenuItem10
		'
		Me.MenuItem10.Text = "Richiedi il conto per il tavolo"
		'
		'MenuItem11
		'
		Me.MenuItem11.Enabled = False
		Me.MenuItem11.Text = "Conti separati...."
		'
		'MenuItem12
		'
		Me.MenuItem12.Text = "-"
		'
		'MenuItem13
		'
		Me.MenuItem13.MenuItems.Add(Me.MenuPreconto)
		Me.MenuItem13.MenuItems.Add(Me.MenuPrecontoDefinitivo)
		Me.MenuItem13.MenuItems.Add(Me.MenuRicevuta)
		Me.MenuItem13.MenuItems.Add(Me.MenuFattura)
		Me.MenuItem13.MenuItems.Add(Me.MenuScontrinoFiscale)
		Me.MenuItem13.Text = "Stampa documento..."
		'
		'MenuPreconto
		'
		Me.MenuPreconto.Text = "Preconto"
		'
		'MenuPrecontoDefinitivo
		'
		Me.MenuPrecontoDefinitivo.Text = "Preconto def."
		'
		'MenuRicevuta
		'
		Me.MenuRicevuta.Text = "Ricevuta"
		'
		'MenuFattura
		'
		Me.MenuFattura.Text = "Fattura"
		'
		'MenuScontrinoFiscale
		'
		Me.MenuScontrinoFiscale.Text = "Scontrino fiscale"
		'
		'MenuItem3
		'
		Me.MenuItem3.Text = "Comanda"
		'
		'MenuItem5
		'
		Me.MenuItem5.MenuItems.Add(Me.MenuItem19)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem20)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem21)
		Me.MenuItem5.MenuItems.Add(Me.MenuSospendiComanda)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem14)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem23)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem22)
		Me.MenuItem5.MenuItems.Add(Me.mnuSbloccaTasti)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem24)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem25)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem26)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem27)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem28)
		Me.MenuItem5.MenuItems.Add(Me.MenuItem29)
		Me.MenuItem5.Text = "Extra"
		'
		'MenuItem19
		'
		Me.MenuItem19.Text = "Inserimento per codice..."
		'
		'MenuItem20
		'
		Me.MenuItem20.Text = "-"
		'
		'MenuItem21
		'
		Me.MenuItem21.Text = "Elimina comanda"
		'
		'MenuSospendiComanda
		'
		Me.MenuSospendiComanda.Text = "Sospendi comanda..."
		'
		'MenuItem14
		'
		Me.MenuItem14.Text = "-"
		'
		'MenuItem23
		'
		Me.MenuItem23.Text = "Riepilogo comanda"
		'
		'MenuItem22
		'
		Me.MenuItem22.Text = "-"
		'
		'mnuSbloccaTasti
		'
		Me.mnuSbloccaTasti.Text = "Sblocca Tasti +/-"
		'
		'MenuItem24
		'
		Me.MenuItem24.Text = "-"
		'
		'MenuItem25
		'
		Me.MenuItem25.Text = "Ricerca per ingredienti..."
		'
		'MenuItem26
		'
		Me.MenuItem26.Text = "-"
		'
		'MenuItem27
		'
		Me.MenuItem27.Text = "Riga libera"
		'
		'MenuItem28
		'
		Me.MenuItem28.Text = "1/2 pietanza"
		'
		'MenuItem29
		'
		Me.MenuItem29.Text = "1/4 pietanza"
		'
		'MenuTot
		'
		Me.MenuTot.Text = "€"
		'
		'frameArticoli
		'
		Me.frameArticoli.Controls.Add(Me.cmdNuovaRiga)
		Me.frameArticoli.Controls.Add(Me.cmdCoperti)
		Me.frameArticoli.Controls.Add(Me.txtVisoreBold)
		Me.frameArticoli.Controls.Add(Me.cmdTurnoCorrente)
		Me.frameArticoli.Controls.Add(Me.grdPietanze)
		Me.frameArticoli.Controls.Add(Me.CommandsPNL)
		Me.frameArticoli.Controls.Add(Me.grdCategorie)
		Me.frameArticoli.Controls.Add(Me.txtRicerca)
		Me.frameArticoli.Controls.Add(Me.cmdRicercaTutteCategorie)
		Me.frameArticoli.Controls.Add(Me.cmdRicerca)
		Me.frameArticoli.Controls.Add(Me.cmdClear)
		Me.frameArticoli.Location = New System.Drawing.Point(0, 26)
		Me.frameArticoli.Name = "frameArticoli"
		Me.frameArticoli.Size = New System.Drawing.Size(240, 294)
		Me.frameArticoli.Visible = False
		'
		'cmdNuovaRiga
		'
		Me.cmdNuovaRiga.AdaptImage = True
		Me.cmdNuovaRiga.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdNuovaRiga.BorderColor = System.Drawing.Color.Black
		Me.cmdNuovaRiga.ButtonText = ""
		Me.cmdNuovaRiga.Checked = False
		Me.cmdNuovaRiga.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdNuovaRiga.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
		Me.cmdNuovaRiga.ImagePadding = 1
		Me.cmdNuovaRiga.Location = New System.Drawing.Point(166, 220)
		Me.cmdNuovaRiga.LowResImage = CType(resources.GetObject("cmdNuovaRiga.LowResImage"), System.Drawing.Image)
		Me.cmdNuovaRiga.Name = "cmdNuovaRiga"
		Me.cmdNuovaRiga.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdNuovaRiga.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdNuovaRiga.Size = New System.Drawing.Size(18, 20)
		Me.cmdNuovaRiga.TabIndex = 65
		'
		'cmdCoperti
		'
		Me.cmdCoperti.AdaptImage = True
		Me.cmdCoperti.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCoperti.BorderColor = System.Drawing.Color.Black
		Me.cmdCoperti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.cmdCoperti.ButtonText = "C"
		Me.cmdCoperti.Checked = False
		Me.cmdCoperti.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdCoperti.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
		Me.cmdCoperti.ImagePadding = 2
		Me.cmdCoperti.Location = New System.Drawing.Point(185, 220)
		Me.cmdCoperti.Name = "cmdCoperti"
		Me.cmdCoperti.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdCoperti.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdCoperti.Size = New System.Drawing.Size(25, 20)
		Me.cmdCoperti.TabIndex = 16
		'
		'txtVisoreBold
		'
		Me.txtVisoreBold.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtVisoreBold.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.txtVisoreBold.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtVisoreBold.Location = New System.Drawing.Point(0, 220)
		Me.txtVisoreBold.Multiline = True
		Me.txtVisoreBold.Name = "txtVisoreBold"
		Me.txtVisoreBold.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
		Me.txtVisoreBold.Size = New System.Drawing.Size(165, 20)
		Me.txtVisoreBold.TabIndex = 64
		'
		'cmdTurnoCorrente
		'
		Me.cmdTurnoCorrente.AdaptImage = True
		Me.cmdTurnoCorrente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdTurnoCorrente.BorderColor = System.Drawing.Color.Black
		Me.cmdTurnoCorrente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.cmdTurnoCorrente.ButtonText = "T1"
		Me.cmdTurnoCorrente.Checked = False
		Me.cmdTurnoCorrente.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdTurnoCorrente.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
		Me.cmdTurnoCorrente.ImagePadding = 4
		Me.cmdTurnoCorrente.Location = New System.Drawing.Point(211, 220)
		Me.cmdTurnoCorrente.Name = "cmdTurnoCorrente"
		Me.cmdTurnoCorrente.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdTurnoCorrente.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdTurnoCorrente.Size = New System.Drawing.Size(26, 20)
		Me.cmdTurnoCorrente.TabIndex = 17
		'
		'grdPietanze
		'
		Me.grdPietanze.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
				Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdPietanze.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.grdPietanze.ColumnHeadersVisible = False
		Me.grdPietanze.CustomizeCellMode = Resco.Controls.SmartGrid.CustomizeCellMode.Manual
		Me.grdPietanze.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
		Me.grdPietanze.Location = New System.Drawing.Point(0, 76)
		Me.grdPietanze.Name = "grdPietanze"
		Me.grdPietanze.SelectionForeColor = System.Drawing.Color.Red
		Me.grdPietanze.Size = New System.Drawing.Size(240, 143)
		Style1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Style1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
		Style1.Name = "RigaVariazione"
		Style2.BackColor = System.Drawing.Color.LightGray
		Style2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
		Style2.Name = "RigaNonStampabile"
		Me.grdPietanze.Styles.Add(Style1)
		Me.grdPietanze.Styles.Add(Style2)
		Me.grdPietanze.TabIndex = 10
		Me.grdPietanze.TouchScrollDirection = Resco.Controls.SmartGrid.TouchScrollDirection.Vertical
		'
		'CommandsPNL
		'
		Me.CommandsPNL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CommandsPNL.BackColor = System.Drawing.Color.White
		Me.CommandsPNL.Controls.Add(Me.lblSala)
		Me.CommandsPNL.Controls.Add(Me.cmdAggiungi)
		Me.CommandsPNL.Controls.Add(Me.cmdVariazioni)
		Me.CommandsPNL.Controls.Add(Me.cmdDiminuisci)
		Me.CommandsPNL.Controls.Add(Me.cmdPreferiti)
		Me.CommandsPNL.Controls.Add(Me.cmdElimina)
		Me.CommandsPNL.Controls.Add(Me.cmdStampa)
		Me.CommandsPNL.Controls.Add(Me.cmdNonStampare)
		Me.CommandsPNL.Controls.Add(Me.cmdModifica)
		Me.CommandsPNL.Location = New System.Drawing.Point(0, 241)
		Me.CommandsPNL.Name = "CommandsPNL"
		Me.CommandsPNL.Size = New System.Drawing.Size(240, 51)
		'
		'lblSala
		'
		Me.lblSala.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblSala.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
		Me.lblSala.Location = New System.Drawing.Point(41, 26)
		Me.lblSala.Name = "lblSala"
		Me.lblSala.Size = New System.Drawing.Size(158, 23)
		Me.lblSala.Text = "SALA" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TAVOLO"
		Me.lblSala.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'cmdAggiungi
		'
		Me.cmdAggiungi.AdaptImage = True
		Me.cmdAggiungi.BorderColor = System.Drawing.Color.Black
		Me.cmdAggiungi.Checked = False
		Me.cmdAggiungi.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdAggiungi.ImagePadding = 2
		Me.cmdAggiungi.Location = New System.Drawing.Point(1, 0)
		Me.cmdAggiungi.LowResImage = CType(resources.GetObject("cmdAggiungi.LowResImage"), System.Drawing.Image)
		Me.cmdAggiungi.Name = "cmdAggiungi"
		Me.cmdAggiungi.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdAggiungi.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdAggiungi.Size = New System.Drawing.Size(39, 25)
		Me.cmdAggiungi.TabIndex = 23
		'
		'cmdVariazioni
		'
		Me.cmdVariazioni.AdaptImage = True
		Me.cmdVariazioni.BorderColor = System.Drawing.Color.Black
		Me.cmdVariazioni.Checked = False
		Me.cmdVariazioni.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdVariazioni.ImagePadding = 2
		Me.cmdVariazioni.Location = New System.Drawing.Point(81, 0)
		Me.cmdVariazioni.LowResImage = CType(resources.GetObject("cmdVariazioni.LowResImage"), System.Drawing.Image)
		Me.cmdVariazioni.Name = "cmdVariazioni"
		Me.cmdVariazioni.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdVariazioni.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdVariazioni.Size = New System.Drawing.Size(39, 25)
		Me.cmdVariazioni.TabIndex = 45
		'
		'cmdDiminuisci
		'
		Me.cmdDiminuisci.AdaptImage = True
		Me.cmdDiminuisci.BorderColor = System.Drawing.Color.Black
		Me.cmdDiminuisci.Checked = False
		Me.cmdDiminuisci.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdDiminuisci.ImagePadding = 2
		Me.cmdDiminuisci.Location = New System.Drawing.Point(41, 0)
		Me.cmdDiminuisci.LowResImage = CType(resources.GetObject("cmdDiminuisci.LowResImage"), System.Drawing.Image)
		Me.cmdDiminuisci.Name = "cmdDiminuisci"
		Me.cmdDiminuisci.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdDiminuisci.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdDiminuisci.Size = New System.Drawing.Size(39, 25)
		Me.cmdDiminuisci.TabIndex = 33
		'
		'cmdPreferiti
		'
		Me.cmdPreferiti.AdaptImage = True
		Me.cmdPreferiti.BorderColor = System.Drawing.Color.Black
		Me.cmdPreferiti.Checked = False
		Me.cmdPreferiti.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdPreferiti.ImagePadding = 2
		Me.cmdPreferiti.Location = New System.Drawing.Point(1, 26)
		Me.cmdPreferiti.LowResImage = CType(resources.GetObject("cmdPreferiti.LowResImage"), System.Drawing.Image)
		Me.cmdPreferiti.Name = "cmdPreferiti"
		Me.cmdPreferiti.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdPreferiti.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdPreferiti.Size = New System.Drawing.Size(39, 25)
		Me.cmdPreferiti.TabIndex = 24
		'
		'cmdElimina
		'
		Me.cmdElimina.AdaptImage = True
		Me.cmdElimina.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdElimina.BorderColor = System.Drawing.Color.Black
		Me.cmdElimina.Checked = False
		Me.cmdElimina.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdElimina.ImagePadding = 2
		Me.cmdElimina.Location = New System.Drawing.Point(121, 0)
		Me.cmdElimina.LowResImage = CType(resources.GetObject("cmdElimina.LowResImage"), System.Drawing.Image)
		Me.cmdElimina.Name = "cmdElimina"
		Me.cmdElimina.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdElimina.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdElimina.Size = New System.Drawing.Size(39, 25)
		Me.cmdElimina.TabIndex = 34
		'
		'cmdStampa
		'
		Me.cmdStampa.AdaptImage = True
		Me.cmdStampa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdStampa.BorderColor = System.Drawing.Color.Black
		Me.cmdStampa.Checked = False
		Me.cmdStampa.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdStampa.ImagePadding = 2
		Me.cmdStampa.Location = New System.Drawing.Point(201, 0)
		Me.cmdStampa.LowResImage = CType(resources.GetObject("cmdStampa.LowResImage"), System.Drawing.Image)
		Me.cmdStampa.Name = "cmdStampa"
		Me.cmdStampa.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdStampa.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdStampa.Size = New System.Drawing.Size(37, 25)
		Me.cmdStampa.TabIndex = 55
		'
		'cmdNonStampare
		'
		Me.cmdNonStampare.AdaptImage = True
		Me.cmdNonStampare.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdNonStampare.BorderColor = System.Drawing.Color.Black
		Me.cmdNonStampare.ButtonText = ""
		Me.cmdNonStampare.Checked = False
		Me.cmdNonStampare.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdNonStampare.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
		Me.cmdNonStampare.ImagePadding = 2
		Me.cmdNonStampare.Location = New System.Drawing.Point(201, 26)
		Me.cmdNonStampare.LowResImage = CType(resources.GetObject("cmdNonStampare.LowResImage"), System.Drawing.Image)
		Me.cmdNonStampare.Name = "cmdNonStampare"
		Me.cmdNonStampare.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdNonStampare.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdNonStampare.Size = New System.Drawing.Size(37, 25)
		Me.cmdNonStampare.TabIndex = 34
		'
		'cmdModifica
		'
		Me.cmdModifica.AdaptImage = True
		Me.cmdModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdModifica.BorderColor = System.Drawing.Color.Black
		Me.cmdModifica.Checked = False
		Me.cmdModifica.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdModifica.ImagePadding = 2
		Me.cmdModifica.Location = New System.Drawing.Point(161, 0)
		Me.cmdModifica.LowResImage = CType(resources.GetObject("cmdModifica.LowResImage"), System.Drawing.Image)
		Me.cmdModifica.Name = "cmdModifica"
		Me.cmdModifica.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdModifica.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdModifica.Size = New System.Drawing.Size(39, 25)
		Me.cmdModifica.TabIndex = 35
		'
		'grdCategorie
		'
		Me.grdCategorie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdCategorie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.grdCategorie.Location = New System.Drawing.Point(0, 0)
		Me.grdCategorie.Name = "grdCategorie"
		Me.grdCategorie.SelectionForeColor = System.Drawing.Color.Red
		Me.grdCategorie.Size = New System.Drawing.Size(240, 54)
		Style3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Style3.Name = "CelleCategorie"
		Style3.TextAlignment = Resco.Controls.SmartGrid.Alignment.AlignLeft
		Style4.BackColor = System.Drawing.Color.PaleGreen
		Style4.ForeColor = System.Drawing.Color.Red
		Style4.Name = "CelleMenuGiorno"
		Style4.TextAlignment = Resco.Controls.SmartGrid.Alignment.AlignLeft
		Style5.Name = "CelleNeutro"
		Me.grdCategorie.Styles.Add(Style3)
		Me.grdCategorie.Styles.Add(Style4)
		Me.grdCategorie.Styles.Add(Style5)
		Me.grdCategorie.TabIndex = 9
		'
		'txtRicerca
		'
		Me.txtRicerca.Location = New System.Drawing.Point(0, 55)
		Me.txtRicerca.Name = "txtRicerca"
		Me.txtRicerca.Size = New System.Drawing.Size(159, 23)
		Me.txtRicerca.TabIndex = 11
		'
		'cmdRicercaTutteCategorie
		'
		Me.cmdRicercaTutteCategorie.AdaptImage = True
		Me.cmdRicercaTutteCategorie.BorderColor = System.Drawing.Color.Black
		Me.cmdRicercaTutteCategorie.ButtonText = ""
		Me.cmdRicercaTutteCategorie.Checked = False
		Me.cmdRicercaTutteCategorie.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdRicercaTutteCategorie.ImagePadding = 2
		Me.cmdRicercaTutteCategorie.Location = New System.Drawing.Point(160, 55)
		Me.cmdRicercaTutteCategorie.LowResImage = CType(resources.GetObject("cmdRicercaTutteCategorie.LowResImage"), System.Drawing.Image)
		Me.cmdRicercaTutteCategorie.Name = "cmdRicercaTutteCategorie"
		Me.cmdRicercaTutteCategorie.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdRicercaTutteCategorie.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdRicercaTutteCategorie.Size = New System.Drawing.Size(26, 20)
		Me.cmdRicercaTutteCategorie.TabIndex = 13
		'
		'cmdRicerca
		'
		Me.cmdRicerca.AdaptImage = True
		Me.cmdRicerca.BorderColor = System.Drawing.Color.Black
		Me.cmdRicerca.ButtonText = ""
		Me.cmdRicerca.Checked = False
		Me.cmdRicerca.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdRicerca.ImagePadding = 2
		Me.cmdRicerca.Location = New System.Drawing.Point(187, 55)
		Me.cmdRicerca.LowResImage = CType(resources.GetObject("cmdRicerca.LowResImage"), System.Drawing.Image)
		Me.cmdRicerca.Name = "cmdRicerca"
		Me.cmdRicerca.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdRicerca.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdRicerca.Size = New System.Drawing.Size(25, 20)
		Me.cmdRicerca.TabIndex = 14
		'
		'cmdClear
		'
		Me.cmdClear.AdaptImage = True
		Me.cmdClear.BorderColor = System.Drawing.Color.Black
		Me.cmdClear.ButtonText = ""
		Me.cmdClear.Checked = False
		Me.cmdClear.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdClear.ImagePadding = 2
		Me.cmdClear.Location = New System.Drawing.Point(213, 55)
		Me.cmdClear.LowResImage = CType(resources.GetObject("cmdClear.LowResImage"), System.Drawing.Image)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdClear.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdClear.Size = New System.Drawing.Size(25, 20)
		Me.cmdClear.TabIndex = 15
		'
		'frameCodici
		'
		Me.frameCodici.Controls.Add(Me.PietanzaByCodiceLBL)
		Me.frameCodici.Controls.Add(Me.AggiungiPerCodiceBTN)
		Me.frameCodici.Controls.Add(Me.Due_NumericKeyboard1)
		Me.frameCodici.Controls.Add(Me.VarCodiceDiminuzione)
		Me.frameCodici.Controls.Add(Me.VarCodiceAggiunta)
		Me.frameCodici.Controls.Add(Me.txtCodice)
		Me.frameCodici.Location = New System.Drawing.Point(200, 0)
		Me.frameCodici.Name = "frameCodici"
		Me.frameCodici.Size = New System.Drawing.Size(240, 240)
		Me.frameCodici.Visible = False
		'
		'PietanzaByCodiceLBL
		'
		Me.PietanzaByCodiceLBL.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.PietanzaByCodiceLBL.Location = New System.Drawing.Point(0, 220)
		Me.PietanzaByCodiceLBL.Name = "PietanzaByCodiceLBL"
		Me.PietanzaByCodiceLBL.Size = New System.Drawing.Size(240, 20)
		Me.PietanzaByCodiceLBL.Text = "..."
		'
		'AggiungiPerCodiceBTN
		'
		Me.AggiungiPerCodiceBTN.AdaptImage = True
		Me.AggiungiPerCodiceBTN.BorderColor = System.Drawing.Color.Black
		Me.AggiungiPerCodiceBTN.ButtonText = "Pietanza"
		Me.AggiungiPerCodiceBTN.Checked = False
		Me.AggiungiPerCodiceBTN.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.AggiungiPerCodiceBTN.ImagePadding = 4
		Me.AggiungiPerCodiceBTN.Location = New System.Drawing.Point(160, 36)
		Me.AggiungiPerCodiceBTN.LowResImage = CType(resources.GetObject("AggiungiPerCodiceBTN.LowResImage"), System.Drawing.Image)
		Me.AggiungiPerCodiceBTN.Name = "AggiungiPerCodiceBTN"
		Me.AggiungiPerCodiceBTN.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.AggiungiPerCodiceBTN.PushedBorderColor = System.Drawing.Color.Red
		Me.AggiungiPerCodiceBTN.Size = New System.Drawing.Size(78, 49)
		Me.AggiungiPerCodiceBTN.TabIndex = 36
		'
		'Due_NumericKeyboard1
		'
		Me.Due_NumericKeyboard1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
				Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Due_NumericKeyboard1.Location = New System.Drawing.Point(0, 86)
		Me.Due_NumericKeyboard1.Name = "Due_NumericKeyboard1"
		Me.Due_NumericKeyboard1.Size = New System.Drawing.Size(240, 131)
		Me.Due_NumericKeyboard1.TabIndex = 35
		'
		'VarCodiceDiminuzione
		'
		Me.VarCodiceDiminuzione.AdaptImage = True
		Me.VarCodiceDiminuzione.BorderColor = System.Drawing.Color.Black
		Me.VarCodiceDiminuzione.ButtonText = "Variazione"
		Me.VarCodiceDiminuzione.Checked = False
		Me.VarCodiceDiminuzione.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.VarCodiceDiminuzione.ImagePadding = 4
		Me.VarCodiceDiminuzione.Location = New System.Drawing.Point(80, 36)
		Me.VarCodiceDiminuzione.LowResImage = CType(resources.GetObject("VarCodiceDiminuzione.LowResImage"), System.Drawing.Image)
		Me.VarCodiceDiminuzione.Name = "VarCodiceDiminuzione"
		Me.VarCodiceDiminuzione.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.VarCodiceDiminuzione.PushedBorderColor = System.Drawing.Color.Red
		Me.VarCodiceDiminuzione.Size = New System.Drawing.Size(78, 49)
		Me.VarCodiceDiminuzione.TabIndex = 34
		'
		'VarCodiceAggiunta
		'
		Me.VarCodiceAggiunta.AdaptImage = True
		Me.VarCodiceAggiunta.BorderColor = System.Drawing.Color.Black
		Me.VarCodiceAggiunta.ButtonText = "Variazione"
		Me.VarCodiceAggiunta.Checked = False
		Me.VarCodiceAggiunta.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.VarCodiceAggiunta.ImagePadding = 4
		Me.VarCodiceAggiunta.Location = New System.Drawing.Point(0, 36)
		Me.VarCodiceAggiunta.LowResImage = CType(resources.GetObject("VarCodiceAggiunta.LowResImage"), System.Drawing.Image)
		Me.VarCodiceAggiunta.Name = "VarCodiceAggiunta"
		Me.VarCodiceAggiunta.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.VarCodiceAggiunta.PushedBorderColor = System.Drawing.Color.Red
		Me.VarCodiceAggiunta.Size = New System.Drawing.Size(78, 49)
		Me.VarCodiceAggiunta.TabIndex = 24
		'
		'txtCodice
		'
		Me.txtCodice.BackColor = System.Drawing.SystemColors.Info
		Me.txtCodice.Dock = System.Windows.Forms.DockStyle.Top
		Me.txtCodice.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
		Me.txtCodice.Location = New System.Drawing.Point(0, 0)
		Me.txtCodice.MaxLength = 13
		Me.txtCodice.Name = "txtCodice"
		Me.txtCodice.Size = New System.Drawing.Size(240, 35)
		Me.txtCodice.TabIndex = 10
		'
		'frameVariazioni
		'
		Me.frameVariazioni.BackColor = System.Drawing.SystemColors.Control
		Me.frameVariazioni.Controls.Add(Me.banner2)
		Me.frameVariazioni.Controls.Add(Me.grdVariazioni)
		Me.frameVariazioni.Controls.Add(Me.cmdRicercaVariazioni)
		Me.frameVariazioni.Controls.Add(Me.txtRicercaVariazioni)
		Me.frameVariazioni.Controls.Add(Me.txtNomeComandaMaster)
		Me.frameVariazioni.Controls.Add(Me.cmdAggiungiVarDim)
		Me.frameVariazioni.Controls.Add(Me.cmdAggiungiVariazione)
		Me.frameVariazioni.Controls.Add(Me.comboVariazioni)
		Me.frameVariazioni.Controls.Add(Me.cmdClearRicercaVariazioni)
		Me.frameVariazioni.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frameVariazioni.Location = New System.Drawing.Point(800, 800)
		Me.frameVariazioni.Name = "frameVariazioni"
		Me.frameVariazioni.Size = New System.Drawing.Size(240, 291)
		Me.frameVariazioni.TabIndex = 2
		'
		'banner2
		'
		Me.banner2.BackColor = System.Drawing.SystemColors.Control
		Me.banner2.Controls.Add(Me.cmdNascondiVariazioni)
		Me.banner2.Controls.Add(Me.lblNomeComanda)
		Me.banner2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.banner2.Location = New System.Drawing.Point(0, 0)
		Me.banner2.Name = "banner2"
		Me.banner2.Size = New System.Drawing.Size(240, 24)
		Me.banner2.TabIndex = 0
		'
		'cmdNascondiVariazioni
		'
		Me.cmdNascondiVariazioni.AdaptImage = True
		Me.cmdNascondiVariazioni.BackColor = System.Drawing.Color.Red
		Me.cmdNascondiVariazioni.BorderColor = System.Drawing.Color.Black
		Me.cmdNascondiVariazioni.ButtonText = "Chiudi"
		Me.cmdNascondiVariazioni.Checked = False
		Me.cmdNascondiVariazioni.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdNascondiVariazioni.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
		Me.cmdNascondiVariazioni.ForeColor = System.Drawing.Color.White
		Me.cmdNascondiVariazioni.ImagePadding = 4
		Me.cmdNascondiVariazioni.Location = New System.Drawing.Point(160, 2)
		Me.cmdNascondiVariazioni.Name = "cmdNascondiVariazioni"
		Me.cmdNascondiVariazioni.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdNascondiVariazioni.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdNascondiVariazioni.Size = New System.Drawing.Size(78, 20)
		Me.cmdNascondiVariazioni.TabIndex = 3
		'
		'lblNomeComanda
		'
		Me.lblNomeComanda.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblNomeComanda.Location = New System.Drawing.Point(3, 5)
		Me.lblNomeComanda.Name = "lblNomeComanda"
		Me.lblNomeComanda.Size = New System.Drawing.Size(157, 14)
		Me.lblNomeComanda.Text = "Var. x"
		'
		'grdVariazioni
		'
		Me.grdVariazioni.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
				Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdVariazioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.grdVariazioni.Location = New System.Drawing.Point(3, 74)
		Me.grdVariazioni.Name = "grdVariazioni"
		Me.grdVariazioni.Size = New System.Drawing.Size(234, 170)
		Me.grdVariazioni.TabIndex = 18
		'
		'cmdRicercaVariazioni
		'
		Me.cmdRicercaVariazioni.AdaptImage = True
		Me.cmdRicercaVariazioni.BorderColor = System.Drawing.Color.Black
		Me.cmdRicercaVariazioni.ButtonText = ""
		Me.cmdRicercaVariazioni.Checked = False
		Me.cmdRicercaVariazioni.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdRicercaVariazioni.ImagePadding = 4
		Me.cmdRicercaVariazioni.Location = New System.Drawing.Point(186, 51)
		Me.cmdRicercaVariazioni.LowResImage = CType(resources.GetObject("cmdRicercaVariazioni.LowResImage"), System.Drawing.Image)
		Me.cmdRicercaVariazioni.Name = "cmdRicercaVariazioni"
		Me.cmdRicercaVariazioni.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdRicercaVariazioni.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdRicercaVariazioni.Size = New System.Drawing.Size(26, 20)
		Me.cmdRicercaVariazioni.TabIndex = 15
		'
		'txtRicercaVariazioni
		'
		Me.txtRicercaVariazioni.Location = New System.Drawing.Point(3, 51)
		Me.txtRicercaVariazioni.Name = "txtRicercaVariazioni"
		Me.txtRicercaVariazioni.Size = New System.Drawing.Size(182, 23)
		Me.txtRicercaVariazioni.TabIndex = 13
		'
		'txtNomeComandaMaster
		'
		Me.txtNomeComandaMaster.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.txtNomeComandaMaster.Location = New System.Drawing.Point(0, 268)
		Me.txtNomeComandaMaster.Name = "txtNomeComandaMaster"
		Me.txtNomeComandaMaster.Size = New System.Drawing.Size(240, 23)
		'
		'cmdAggiungiVarDim
		'
		Me.cmdAggiungiVarDim.AdaptImage = True
		Me.cmdAggiungiVarDim.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdAggiungiVarDim.BorderColor = System.Drawing.Color.Black
		Me.cmdAggiungiVarDim.Checked = False
		Me.cmdAggiungiVarDim.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdAggiungiVarDim.ImagePadding = 1
		Me.cmdAggiungiVarDim.Location = New System.Drawing.Point(123, 245)
		Me.cmdAggiungiVarDim.LowResImage = CType(resources.GetObject("cmdAggiungiVarDim.LowResImage"), System.Drawing.Image)
		Me.cmdAggiungiVarDim.Name = "cmdAggiungiVarDim"
		Me.cmdAggiungiVarDim.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdAggiungiVarDim.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdAggiungiVarDim.Size = New System.Drawing.Size(114, 23)
		Me.cmdAggiungiVarDim.TabIndex = 11
		Me.cmdAggiungiVarDim.Visible = False
		'
		'cmdAggiungiVariazione
		'
		Me.cmdAggiungiVariazione.AdaptImage = True
		Me.cmdAggiungiVariazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdAggiungiVariazione.BorderColor = System.Drawing.Color.Black
		Me.cmdAggiungiVariazione.Checked = False
		Me.cmdAggiungiVariazione.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdAggiungiVariazione.ImagePadding = 1
		Me.cmdAggiungiVariazione.Location = New System.Drawing.Point(3, 245)
		Me.cmdAggiungiVariazione.LowResImage = CType(resources.GetObject("cmdAggiungiVariazione.LowResImage"), System.Drawing.Image)
		Me.cmdAggiungiVariazione.Name = "cmdAggiungiVariazione"
		Me.cmdAggiungiVariazione.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdAggiungiVariazione.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdAggiungiVariazione.Size = New System.Drawing.Size(114, 23)
		Me.cmdAggiungiVariazione.TabIndex = 10
		Me.cmdAggiungiVariazione.Visible = False
		'
		'comboVariazioni
		'
		Me.comboVariazioni.Location = New System.Drawing.Point(3, 25)
		Me.comboVariazioni.Name = "comboVariazioni"
		Me.comboVariazioni.Size = New System.Drawing.Size(234, 23)
		Me.comboVariazioni.TabIndex = 1
		'
		'cmdClearRicercaVariazioni
		'
		Me.cmdClearRicercaVariazioni.AdaptImage = True
		Me.cmdClearRicercaVariazioni.BorderColor = System.Drawing.Color.Black
		Me.cmdClearRicercaVariazioni.Checked = False
		Me.cmdClearRicercaVariazioni.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdClearRicercaVariazioni.ImagePadding = 4
		Me.cmdClearRicercaVariazioni.Location = New System.Drawing.Point(213, 51)
		Me.cmdClearRicercaVariazioni.LowResImage = CType(resources.GetObject("cmdClearRicercaVariazioni.LowResImage"), System.Drawing.Image)
		Me.cmdClearRicercaVariazioni.Name = "cmdClearRicercaVariazioni"
		Me.cmdClearRicercaVariazioni.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdClearRicercaVariazioni.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdClearRicercaVariazioni.Size = New System.Drawing.Size(24, 20)
		Me.cmdClearRicercaVariazioni.TabIndex = 17
		'
		'frameTurni
		'
		Me.frameTurni.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
		Me.frameTurni.Location = New System.Drawing.Point(400, 400)
		Me.frameTurni.Name = "frameTurni"
		Me.frameTurni.Size = New System.Drawing.Size(240, 236)
		Me.frameTurni.TabIndex = 66
		Me.frameTurni.Visible = False
		'
		'frameIngredienti
		'
		Me.frameIngredienti.Controls.Add(Me.ListaIngredienti)
		Me.frameIngredienti.Controls.Add(Me.txtVisoreIngredienti)
		Me.frameIngredienti.Controls.Add(Me.ListaPietanzeIngredienti)
		Me.frameIngredienti.Controls.Add(Me.cmdRicercaPietanze_ingredienti)
		Me.frameIngredienti.Controls.Add(Me.cmdClearIngredienti)
		Me.frameIngredienti.Controls.Add(Me.cmdRimuoviIngrediente)
		Me.frameIngredienti.Controls.Add(Me.cmdAggiungiPietanzaDaIngredienti)
		Me.frameIngredienti.Controls.Add(Me.cmdAggiungiIngrediente)
		Me.frameIngredienti.Controls.Add(Me.ListaIngredientiSelezionati)
		Me.frameIngredienti.Controls.Add(Me.GroupBox3)
		Me.frameIngredienti.Location = New System.Drawing.Point(800, 800)
		Me.frameIngredienti.Name = "frameIngredienti"
		Me.frameIngredienti.Size = New System.Drawing.Size(237, 272)
		Me.frameIngredienti.Visible = False
		'
		'ListaIngredienti
		'
		Me.ListaIngredienti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
		Me.ListaIngredienti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.ListaIngredienti.ColumnHeadersVisible = False
		Me.ListaIngredienti.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
		Me.ListaIngredienti.Location = New System.Drawing.Point(0, 19)
		Me.ListaIngredienti.Name = "ListaIngredienti"
		Me.ListaIngredienti.Size = New System.Drawing.Size(113, 221)
		Me.ListaIngredienti.TabIndex = 14
		Me.ListaIngredienti.TouchScrollDirection = Resco.Controls.SmartGrid.TouchScrollDirection.Vertical
		'
		'txtVisoreIngredienti
		'
		Me.txtVisoreIngredienti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtVisoreIngredienti.BackColor = System.Drawing.SystemColors.Info
		Me.txtVisoreIngredienti.Location = New System.Drawing.Point(115, 240)
		Me.txtVisoreIngredienti.Multiline = True
		Me.txtVisoreIngredienti.Name = "txtVisoreIngredienti"
		Me.txtVisoreIngredienti.Size = New System.Drawing.Size(92, 31)
		Me.txtVisoreIngredienti.TabIndex = 19
		'
		'ListaPietanzeIngredienti
		'
		Me.ListaPietanzeIngredienti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
				Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListaPietanzeIngredienti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.ListaPietanzeIngredienti.ColumnHeadersVisible = False
		Me.ListaPietanzeIngredienti.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
		Me.ListaPietanzeIngredienti.Location = New System.Drawing.Point(112, 133)
		Me.ListaPietanzeIngredienti.Name = "ListaPietanzeIngredienti"
		Me.ListaPietanzeIngredienti.Size = New System.Drawing.Size(125, 107)
		Me.ListaPietanzeIngredienti.TabIndex = 16
		Me.ListaPietanzeIngredienti.TouchScrollDirection = Resco.Controls.SmartGrid.TouchScrollDirection.Vertical
		'
		'cmdRicercaPietanze_ingredienti
		'
		Me.cmdRicercaPietanze_ingredienti.AdaptImage = True
		Me.cmdRicercaPietanze_ingredienti.BorderColor = System.Drawing.Color.Black
		Me.cmdRicercaPietanze_ingredienti.ButtonText = ""
		Me.cmdRicercaPietanze_ingredienti.Checked = False
		Me.cmdRicercaPietanze_ingredienti.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdRicercaPietanze_ingredienti.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
		Me.cmdRicercaPietanze_ingredienti.ForeColor = System.Drawing.Color.OrangeRed
		Me.cmdRicercaPietanze_ingredienti.ImagePadding = 2
		Me.cmdRicercaPietanze_ingredienti.Location = New System.Drawing.Point(183, 105)
		Me.cmdRicercaPietanze_ingredienti.LowResImage = CType(resources.GetObject("cmdRicercaPietanze_ingredienti.LowResImage"), System.Drawing.Image)
		Me.cmdRicercaPietanze_ingredienti.Name = "cmdRicercaPietanze_ingredienti"
		Me.cmdRicercaPietanze_ingredienti.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdRicercaPietanze_ingredienti.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdRicercaPietanze_ingredienti.Size = New System.Drawing.Size(55, 29)
		Me.cmdRicercaPietanze_ingredienti.TabIndex = 23
		'
		'cmdClearIngredienti
		'
		Me.cmdClearIngredienti.AdaptImage = True
		Me.cmdClearIngredienti.BorderColor = System.Drawing.Color.Black
		Me.cmdClearIngredienti.ButtonText = ""
		Me.cmdClearIngredienti.Checked = False
		Me.cmdClearIngredienti.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdClearIngredienti.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
		Me.cmdClearIngredienti.ForeColor = System.Drawing.Color.OrangeRed
		Me.cmdClearIngredienti.ImagePadding = 2
		Me.cmdClearIngredienti.Location = New System.Drawing.Point(148, 105)
		Me.cmdClearIngredienti.LowResImage = CType(resources.GetObject("cmdClearIngredienti.LowResImage"), System.Drawing.Image)
		Me.cmdClearIngredienti.Name = "cmdClearIngredienti"
		Me.cmdClearIngredienti.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdClearIngredienti.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdClearIngredienti.Size = New System.Drawing.Size(36, 29)
		Me.cmdClearIngredienti.TabIndex = 22
		'
		'cmdRimuoviIngrediente
		'
		Me.cmdRimuoviIngrediente.AdaptImage = True
		Me.cmdRimuoviIngrediente.BorderColor = System.Drawing.Color.Black
		Me.cmdRimuoviIngrediente.ButtonText = ""
		Me.cmdRimuoviIngrediente.Checked = False
		Me.cmdRimuoviIngrediente.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdRimuoviIngrediente.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
		Me.cmdRimuoviIngrediente.ForeColor = System.Drawing.Color.OrangeRed
		Me.cmdRimuoviIngrediente.ImagePadding = 2
		Me.cmdRimuoviIngrediente.Location = New System.Drawing.Point(112, 105)
		Me.cmdRimuoviIngrediente.LowResImage = CType(resources.GetObject("cmdRimuoviIngrediente.LowResImage"), System.Drawing.Image)
		Me.cmdRimuoviIngrediente.Name = "cmdRimuoviIngrediente"
		Me.cmdRimuoviIngrediente.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdRimuoviIngrediente.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdRimuoviIngrediente.Size = New System.Drawing.Size(36, 29)
		Me.cmdRimuoviIngrediente.TabIndex = 21
		'
		'cmdAggiungiPietanzaDaIngredienti
		'
		Me.cmdAggiungiPietanzaDaIngredienti.AdaptImage = True
		Me.cmdAggiungiPietanzaDaIngredienti.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdAggiungiPietanzaDaIngredienti.BorderColor = System.Drawing.Color.Black
		Me.cmdAggiungiPietanzaDaIngredienti.ButtonText = "+"
		Me.cmdAggiungiPietanzaDaIngredienti.Checked = False
		Me.cmdAggiungiPietanzaDaIngredienti.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdAggiungiPietanzaDaIngredienti.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
		Me.cmdAggiungiPietanzaDaIngredienti.ForeColor = System.Drawing.Color.DarkGreen
		Me.cmdAggiungiPietanzaDaIngredienti.ImagePadding = 4
		Me.cmdAggiungiPietanzaDaIngredienti.Location = New System.Drawing.Point(207, 240)
		Me.cmdAggiungiPietanzaDaIngredienti.Name = "cmdAggiungiPietanzaDaIngredienti"
		Me.cmdAggiungiPietanzaDaIngredienti.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdAggiungiPietanzaDaIngredienti.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdAggiungiPietanzaDaIngredienti.Size = New System.Drawing.Size(31, 31)
		Me.cmdAggiungiPietanzaDaIngredienti.TabIndex = 20
		'
		'cmdAggiungiIngrediente
		'
		Me.cmdAggiungiIngrediente.AdaptImage = True
		Me.cmdAggiungiIngrediente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdAggiungiIngrediente.BorderColor = System.Drawing.Color.Black
		Me.cmdAggiungiIngrediente.ButtonText = "Aggiungi ingrediente"
		Me.cmdAggiungiIngrediente.Checked = False
		Me.cmdAggiungiIngrediente.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdAggiungiIngrediente.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdAggiungiIngrediente.ImagePadding = 4
		Me.cmdAggiungiIngrediente.Location = New System.Drawing.Point(0, 240)
		Me.cmdAggiungiIngrediente.Name = "cmdAggiungiIngrediente"
		Me.cmdAggiungiIngrediente.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdAggiungiIngrediente.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdAggiungiIngrediente.Size = New System.Drawing.Size(115, 31)
		Me.cmdAggiungiIngrediente.TabIndex = 18
		'
		'ListaIngredientiSelezionati
		'
		Me.ListaIngredientiSelezionati.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.ListaIngredientiSelezionati.ColumnHeadersVisible = False
		Me.ListaIngredientiSelezionati.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
		Me.ListaIngredientiSelezionati.Location = New System.Drawing.Point(112, 19)
		Me.ListaIngredientiSelezionati.Name = "ListaIngredientiSelezionati"
		Me.ListaIngredientiSelezionati.Size = New System.Drawing.Size(125, 87)
		Me.ListaIngredientiSelezionati.TabIndex = 15
		Me.ListaIngredientiSelezionati.TouchScrollDirection = Resco.Controls.SmartGrid.TouchScrollDirection.Vertical
		'
		'GroupBox3
		'
		Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox3.Controls.Add(Me.Label5)
		Me.GroupBox3.Controls.Add(Me.cmdNascondiIngredienti)
		Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(240, 19)
		Me.GroupBox3.TabIndex = 24
		'
		'Label5
		'
		Me.Label5.Font = New System.Drawing.Font("Tahoma", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
		Me.Label5.Location = New System.Drawing.Point(14, 1)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(149, 15)
		Me.Label5.Text = "Ingredienti"
		'
		'cmdNascondiIngredienti
		'
		Me.cmdNascondiIngredienti.AdaptImage = True
		Me.cmdNascondiIngredienti.BorderColor = System.Drawing.Color.Black
		Me.cmdNascondiIngredienti.ButtonText = "Chiudi"
		Me.cmdNascondiIngredienti.Checked = False
		Me.cmdNascondiIngredienti.CheckedBackgroundColor = System.Drawing.Color.Orange
		Me.cmdNascondiIngredienti.ImagePadding = 4
		Me.cmdNascondiIngredienti.Location = New System.Drawing.Point(169, 1)
		Me.cmdNascondiIngredienti.Name = "cmdNascondiIngredienti"
		Me.cmdNascondiIngredienti.PushedBackgroundColor = System.Drawing.Color.LightGray
		Me.cmdNascondiIngredienti.PushedBorderColor = System.Drawing.Color.Red
		Me.cmdNascondiIngredienti.Size = New System.Drawing.Size(70, 17)
		Me.cmdNascondiIngredienti.TabIndex = 4
		'
		'TimerTest
		'
		Me.TimerTest.Interval = 2000
		'
		'TimerApertura
		'
		Me.TimerApertura.Interval = 1000
		'
		'FormComanda
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(640, 480)
		Me.ControlBox = False
		Me.Controls.Add(Me.frameCodici)
		Me.Controls.Add(Me.frameIngredienti)
		Me.Controls.Add(Me.frameVariazioni)
		Me.Controls.Add(Me.frameArticoli)
		Me.Controls.Add(Me.frameTurni)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.Menu = Me.mainMenu1
		Me.MinimizeBox = False
		Me.Name = "FormComanda"
		Me.Text = "Gestione comanda"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.frameArticoli.ResumeLayout(False)
		CType(Me.cmdNuovaRiga, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdCoperti, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdTurnoCorrente, System.ComponentModel.ISupportInitialize).EndInit()
		Me.CommandsPNL.ResumeLayout(False)
		CType(Me.cmdAggiungi, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdVariazioni, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdDiminuisci, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdPreferiti, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdElimina, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdStampa, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdNonStampare, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdModifica, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdRicercaTutteCategorie, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdRicerca, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdClear, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frameCodici.ResumeLayout(False)
		CType(Me.AggiungiPerCodiceBTN, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.VarCodiceDiminuzione, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.VarCodiceAggiunta, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frameVariazioni.ResumeLayout(False)
		Me.banner2.ResumeLayout(False)
		CType(Me.cmdNascondiVariazioni, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdRicercaVariazioni, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdAggiungiVarDim, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdAggiungiVariazione, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdClearRicercaVariazioni, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frameIngredienti.ResumeLayout(False)
		CType(Me.cmdRicercaPietanze_ingredienti, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdClearIngredienti, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdRimuoviIngrediente, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdAggiungiPietanzaDaIngredienti, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdAggiungiIngrediente, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox3.ResumeLayout(False)
		CType(Me.cmdNascondiIngredienti, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

  End Sub
End Class
