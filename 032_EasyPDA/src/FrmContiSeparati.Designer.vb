<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmContiSeparati
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmContiSeparati))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.lstDettaglio = New System.Windows.Forms.DataGrid
        Me.DataGrdTS = New System.Windows.Forms.DataGridTableStyle
        Me.Riga = New System.Windows.Forms.DataGridTextBoxColumn
        Me.C = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Q = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Descrizione = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Prezzo = New System.Windows.Forms.DataGridTextBoxColumn
        Me.GroupBox1 = New OpenNETCF.Windows.Forms.GroupBox
        Me.lblTotaleConto = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New OpenNETCF.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblTotale = New System.Windows.Forms.Label
        Me.frameWait = New OpenNETCF.Windows.Forms.GroupBox
        Me.ProgressBar1 = New Due.CF.Components.Due_ProgressBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.TimerRefreshPBar = New System.Windows.Forms.Timer
        Me.TimerWait = New System.Windows.Forms.Timer
        Me.TimerUscita = New System.Windows.Forms.Timer
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.cmdSelezionaRiga = New Due.CF.Components.Due_ImageButton
        Me.cmdAggiungi = New Due.CF.Components.Due_ImageButton
        Me.cmdDiminuisci = New Due.CF.Components.Due_ImageButton
        Me.cmdEsci = New Due.CF.Components.Due_ImageButton
        Me.cmdClear = New Due.CF.Components.Due_ImageButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.frameWait.SuspendLayout()
        CType(Me.cmdSelezionaRiga, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdAggiungi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDiminuisci, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdEsci, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdClear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem1.Text = "Stampa documento"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Preconto"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Preconto def."
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Ricevuta"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "Fattura"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "Scontrino fiscale"
        '
        'lstDettaglio
        '
        Me.lstDettaglio.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lstDettaglio.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstDettaglio.Location = New System.Drawing.Point(0, 0)
        Me.lstDettaglio.Name = "lstDettaglio"
        Me.lstDettaglio.Size = New System.Drawing.Size(240, 177)
        Me.lstDettaglio.TabIndex = 0
        Me.lstDettaglio.TableStyles.Add(Me.DataGrdTS)
        '
        'DataGrdTS
        '
        Me.DataGrdTS.GridColumnStyles.Add(Me.Riga)
        Me.DataGrdTS.GridColumnStyles.Add(Me.C)
        Me.DataGrdTS.GridColumnStyles.Add(Me.Q)
        Me.DataGrdTS.GridColumnStyles.Add(Me.Descrizione)
        Me.DataGrdTS.GridColumnStyles.Add(Me.Prezzo)
        Me.DataGrdTS.MappingName = "Conto"
        '
        'Riga
        '
        Me.Riga.Format = ""
        Me.Riga.FormatInfo = Nothing
        Me.Riga.HeaderText = "Riga"
        Me.Riga.MappingName = "Riga"
        Me.Riga.Width = 0
        '
        'C
        '
        Me.C.Format = ""
        Me.C.FormatInfo = Nothing
        Me.C.HeaderText = "C"
        Me.C.MappingName = "C"
        Me.C.Width = 20
        '
        'Q
        '
        Me.Q.Format = ""
        Me.Q.FormatInfo = Nothing
        Me.Q.HeaderText = "Q"
        Me.Q.MappingName = "Q"
        Me.Q.Width = 20
        '
        'Descrizione
        '
        Me.Descrizione.Format = ""
        Me.Descrizione.FormatInfo = Nothing
        Me.Descrizione.HeaderText = "Descrizione"
        Me.Descrizione.MappingName = "Descrizione"
        Me.Descrizione.Width = 140
        '
        'Prezzo
        '
        Me.Prezzo.Format = ""
        Me.Prezzo.FormatInfo = Nothing
        Me.Prezzo.HeaderText = "Prezzo"
        Me.Prezzo.MappingName = "Prezzo"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Info
        Me.GroupBox1.Controls.Add(Me.lblTotaleConto)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 177)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 31)
        '
        'lblTotaleConto
        '
        Me.lblTotaleConto.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblTotaleConto.ForeColor = System.Drawing.Color.Red
        Me.lblTotaleConto.Location = New System.Drawing.Point(149, 8)
        Me.lblTotaleConto.Name = "lblTotaleConto"
        Me.lblTotaleConto.Size = New System.Drawing.Size(85, 22)
        Me.lblTotaleConto.Text = "€ 0,00"
        Me.lblTotaleConto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 22)
        Me.Label1.Text = "Tot. conto"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.lblTotale)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 208)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 30)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(5, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 22)
        Me.Label2.Text = "Tot. comanda"
        '
        'lblTotale
        '
        Me.lblTotale.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblTotale.ForeColor = System.Drawing.Color.Black
        Me.lblTotale.Location = New System.Drawing.Point(150, 4)
        Me.lblTotale.Name = "lblTotale"
        Me.lblTotale.Size = New System.Drawing.Size(85, 22)
        Me.lblTotale.Text = "€ 0,00"
        Me.lblTotale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frameWait
        '
        Me.frameWait.AutoScroll = True
        Me.frameWait.BackColor = System.Drawing.Color.White
        Me.frameWait.Controls.Add(Me.ProgressBar1)
        Me.frameWait.Controls.Add(Me.Label3)
        Me.frameWait.Location = New System.Drawing.Point(500, 70)
        Me.frameWait.Name = "frameWait"
        Me.frameWait.Size = New System.Drawing.Size(164, 87)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(7, 53)
        Me.ProgressBar1.Maximum = 0
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.PercentageOnlyFormat = "{0}%"
        Me.ProgressBar1.ShowPercentage = True
        Me.ProgressBar1.Size = New System.Drawing.Size(146, 18)
        Me.ProgressBar1.TabIndex = 1
        Me.ProgressBar1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ProgressBar1.TextAndPercentageFormat = "{0} [{1}%]"
        Me.ProgressBar1.TextColor = System.Drawing.SystemColors.HighlightText
        Me.ProgressBar1.TextFont = Nothing
        Me.ProgressBar1.TextOnlyFormat = "{0}"
        Me.ProgressBar1.Value = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(19, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 32)
        Me.Label3.Text = "Stampa documento. Attendere...."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TimerRefreshPBar
        '
        '
        'TimerWait
        '
        Me.TimerWait.Interval = 5000
        '
        'TimerUscita
        '
        Me.TimerUscita.Interval = 20000
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(0, 0)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(100, 30)
        Me.TrackBar1.TabIndex = 0
        '
        'cmdSelezionaRiga
        '
        Me.cmdSelezionaRiga.AdaptImage = True
        Me.cmdSelezionaRiga.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSelezionaRiga.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdSelezionaRiga.Checked = False
        Me.cmdSelezionaRiga.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdSelezionaRiga.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSelezionaRiga.HighResImage = CType(resources.GetObject("cmdSelezionaRiga.HighResImage"), System.Drawing.Image)
        Me.cmdSelezionaRiga.ImagePadding = 2
        Me.cmdSelezionaRiga.Location = New System.Drawing.Point(0, 237)
        Me.cmdSelezionaRiga.LowResImage = Nothing
        Me.cmdSelezionaRiga.Name = "cmdSelezionaRiga"
        Me.cmdSelezionaRiga.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdSelezionaRiga.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdSelezionaRiga.Size = New System.Drawing.Size(48, 54)
        Me.cmdSelezionaRiga.TabIndex = 10
        Me.cmdSelezionaRiga.ButtonText = "Seleziona"
        '
        'cmdAggiungi
        '
        Me.cmdAggiungi.AdaptImage = True
        Me.cmdAggiungi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAggiungi.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdAggiungi.Checked = False
        Me.cmdAggiungi.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdAggiungi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdAggiungi.HighResImage = CType(resources.GetObject("cmdAggiungi.HighResImage"), System.Drawing.Image)
        Me.cmdAggiungi.ImagePadding = 2
        Me.cmdAggiungi.Location = New System.Drawing.Point(49, 237)
        Me.cmdAggiungi.LowResImage = CType(resources.GetObject("cmdAggiungi.LowResImage"), System.Drawing.Image)
        Me.cmdAggiungi.Name = "cmdAggiungi"
        Me.cmdAggiungi.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdAggiungi.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdAggiungi.Size = New System.Drawing.Size(48, 54)
        Me.cmdAggiungi.TabIndex = 11
        Me.cmdAggiungi.ButtonText = "Aggiungi"
        '
        'cmdDiminuisci
        '
        Me.cmdDiminuisci.AdaptImage = True
        Me.cmdDiminuisci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDiminuisci.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdDiminuisci.Checked = False
        Me.cmdDiminuisci.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdDiminuisci.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDiminuisci.HighResImage = CType(resources.GetObject("cmdDiminuisci.HighResImage"), System.Drawing.Image)
        Me.cmdDiminuisci.ImagePadding = 2
        Me.cmdDiminuisci.Location = New System.Drawing.Point(98, 237)
        Me.cmdDiminuisci.LowResImage = CType(resources.GetObject("cmdDiminuisci.LowResImage"), System.Drawing.Image)
        Me.cmdDiminuisci.Name = "cmdDiminuisci"
        Me.cmdDiminuisci.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdDiminuisci.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdDiminuisci.Size = New System.Drawing.Size(48, 54)
        Me.cmdDiminuisci.TabIndex = 12
        Me.cmdDiminuisci.ButtonText = "Diminuisci"
        '
        'cmdEsci
        '
        Me.cmdEsci.AdaptImage = True
        Me.cmdEsci.Anchor = CType((((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEsci.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdEsci.Checked = False
        Me.cmdEsci.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdEsci.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdEsci.HighResImage = Nothing
        Me.cmdEsci.ImagePadding = 2
        Me.cmdEsci.Location = New System.Drawing.Point(196, 237)
        Me.cmdEsci.LowResImage = CType(resources.GetObject("cmdEsci.LowResImage"), System.Drawing.Image)
        Me.cmdEsci.Name = "cmdEsci"
        Me.cmdEsci.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdEsci.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdEsci.Size = New System.Drawing.Size(44, 54)
        Me.cmdEsci.TabIndex = 13
        Me.cmdEsci.ButtonText = "Chiudi"
        '
        'cmdClear
        '
        Me.cmdClear.AdaptImage = True
        Me.cmdClear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdClear.Checked = False
        Me.cmdClear.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdClear.HighResImage = CType(resources.GetObject("cmdClear.HighResImage"), System.Drawing.Image)
        Me.cmdClear.ImagePadding = 2
        Me.cmdClear.Location = New System.Drawing.Point(147, 237)
        Me.cmdClear.LowResImage = CType(resources.GetObject("cmdClear.LowResImage"), System.Drawing.Image)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdClear.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdClear.Size = New System.Drawing.Size(48, 54)
        Me.cmdClear.TabIndex = 14
        Me.cmdClear.ButtonText = "Annulla"
        '
        'FrmContiSeparati
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdEsci)
        Me.Controls.Add(Me.cmdDiminuisci)
        Me.Controls.Add(Me.cmdAggiungi)
        Me.Controls.Add(Me.cmdSelezionaRiga)
        Me.Controls.Add(Me.frameWait)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lstDettaglio)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "FrmContiSeparati"
        Me.Text = "FrmContiSeparati"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.frameWait.ResumeLayout(False)
        CType(Me.cmdSelezionaRiga, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdAggiungi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDiminuisci, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdEsci, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdClear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstDettaglio As System.Windows.Forms.DataGrid
    Friend WithEvents GroupBox1 As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTotaleConto As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents lblTotale As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents frameWait As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As Due.CF.Components.Due_ProgressBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TimerRefreshPBar As System.Windows.Forms.Timer
    Friend WithEvents TimerWait As System.Windows.Forms.Timer
    Private WithEvents TimerUscita As System.Windows.Forms.Timer
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents DataGrdTS As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents Riga As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents C As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Q As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Descrizione As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Prezzo As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cmdSelezionaRiga As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdAggiungi As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdDiminuisci As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdEsci As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdClear As Due.CF.Components.Due_ImageButton
End Class
