<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNuovoMessaggio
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNuovoMessaggio))
        Me.InputPanel = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.prt1 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.comboDestinatari = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CboMessaggi = New System.Windows.Forms.ComboBox
        Me.txtMessaggio = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdAnnulla = New Due.CF.Components.Due_ImageButton
        Me.cmdInviaMessaggio = New Due.CF.Components.Due_ImageButton
        Me.cmdInserisciMessaggioPredefinito = New Due.CF.Components.Due_ImageButton
        Me.TimerTest = New System.Windows.Forms.Timer
        Me.GestisciBTN = New Due.CF.Components.Due_ImageButton
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.cmdAnnulla, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdInviaMessaggio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdInserisciMessaggioPredefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GestisciBTN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(238, 51)
        Me.TabControl1.TabIndex = 16
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.prt1)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(230, 22)
        Me.TabPage1.Text = "Centri di produzione"
        '
        'prt1
        '
        Me.prt1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt1.Location = New System.Drawing.Point(76, 0)
        Me.prt1.Name = "prt1"
        Me.prt1.Size = New System.Drawing.Size(155, 23)
        Me.prt1.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 22)
        Me.Label5.Text = "Stampante"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.comboDestinatari)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(230, 22)
        Me.TabPage2.Text = "Operatori"
        '
        'comboDestinatari
        '
        Me.comboDestinatari.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboDestinatari.Location = New System.Drawing.Point(68, 0)
        Me.comboDestinatari.Name = "comboDestinatari"
        Me.comboDestinatari.Size = New System.Drawing.Size(163, 23)
        Me.comboDestinatari.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 22)
        Me.Label2.Text = "Operatore"
        '
        'CboMessaggi
        '
        Me.CboMessaggi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboMessaggi.Location = New System.Drawing.Point(1, 55)
        Me.CboMessaggi.Name = "CboMessaggi"
        Me.CboMessaggi.Size = New System.Drawing.Size(202, 23)
        Me.CboMessaggi.TabIndex = 14
        '
        'txtMessaggio
        '
        Me.txtMessaggio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessaggio.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.txtMessaggio.Location = New System.Drawing.Point(0, 98)
        Me.txtMessaggio.MaxLength = 99
        Me.txtMessaggio.Multiline = True
        Me.txtMessaggio.Name = "txtMessaggio"
        Me.txtMessaggio.Size = New System.Drawing.Size(238, 132)
        Me.txtMessaggio.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 16)
        Me.Label1.Text = "Messaggio"
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.AdaptImage = True
        Me.cmdAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAnnulla.BorderColor = System.Drawing.Color.Black
        Me.cmdAnnulla.Checked = False
        Me.cmdAnnulla.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdAnnulla.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAnnulla.ImagePadding = 4
        Me.cmdAnnulla.Location = New System.Drawing.Point(159, 236)
        Me.cmdAnnulla.LowResImage = CType(resources.GetObject("cmdAnnulla.LowResImage"), System.Drawing.Image)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdAnnulla.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdAnnulla.Size = New System.Drawing.Size(78, 58)
        Me.cmdAnnulla.TabIndex = 26
        Me.cmdAnnulla.ButtonText = "Annulla"
        '
        'cmdInviaMessaggio
        '
        Me.cmdInviaMessaggio.AdaptImage = True
        Me.cmdInviaMessaggio.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.cmdInviaMessaggio.BorderColor = System.Drawing.Color.Black
        Me.cmdInviaMessaggio.Checked = False
        Me.cmdInviaMessaggio.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdInviaMessaggio.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdInviaMessaggio.ImagePadding = 4
        Me.cmdInviaMessaggio.Location = New System.Drawing.Point(0, 236)
        Me.cmdInviaMessaggio.LowResImage = CType(resources.GetObject("cmdInviaMessaggio.LowResImage"), System.Drawing.Image)
        Me.cmdInviaMessaggio.Name = "cmdInviaMessaggio"
        Me.cmdInviaMessaggio.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdInviaMessaggio.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdInviaMessaggio.Size = New System.Drawing.Size(78, 58)
        Me.cmdInviaMessaggio.TabIndex = 27
        Me.cmdInviaMessaggio.ButtonText = "Invia"
        '
        'cmdInserisciMessaggioPredefinito
        '
        Me.cmdInserisciMessaggioPredefinito.AdaptImage = True
        Me.cmdInserisciMessaggioPredefinito.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdInserisciMessaggioPredefinito.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdInserisciMessaggioPredefinito.Checked = False
        Me.cmdInserisciMessaggioPredefinito.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdInserisciMessaggioPredefinito.ImagePadding = 2
        Me.cmdInserisciMessaggioPredefinito.Location = New System.Drawing.Point(206, 56)
        Me.cmdInserisciMessaggioPredefinito.LowResImage = CType(resources.GetObject("cmdInserisciMessaggioPredefinito.LowResImage"), System.Drawing.Image)
        Me.cmdInserisciMessaggioPredefinito.Name = "cmdInserisciMessaggioPredefinito"
        Me.cmdInserisciMessaggioPredefinito.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdInserisciMessaggioPredefinito.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdInserisciMessaggioPredefinito.Size = New System.Drawing.Size(31, 22)
        Me.cmdInserisciMessaggioPredefinito.TabIndex = 21
        '
        'TimerTest
        '
        Me.TimerTest.Interval = 1500
        '
        'GestisciBTN
        '
        Me.GestisciBTN.AdaptImage = True
        Me.GestisciBTN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GestisciBTN.BorderColor = System.Drawing.Color.Black
        Me.GestisciBTN.Checked = False
        Me.GestisciBTN.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.GestisciBTN.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.GestisciBTN.ImagePadding = 4
        Me.GestisciBTN.Location = New System.Drawing.Point(80, 236)
        Me.GestisciBTN.LowResImage = CType(resources.GetObject("GestisciBTN.LowResImage"), System.Drawing.Image)
        Me.GestisciBTN.Name = "GestisciBTN"
        Me.GestisciBTN.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.GestisciBTN.PushedBorderColor = System.Drawing.Color.Red
        Me.GestisciBTN.Size = New System.Drawing.Size(78, 58)
        Me.GestisciBTN.TabIndex = 29
        Me.GestisciBTN.ButtonText = "Aggiungi"
        '
        'FrmNuovoMessaggio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.GestisciBTN)
        Me.Controls.Add(Me.cmdInserisciMessaggioPredefinito)
        Me.Controls.Add(Me.cmdInviaMessaggio)
        Me.Controls.Add(Me.CboMessaggi)
        Me.Controls.Add(Me.cmdAnnulla)
        Me.Controls.Add(Me.txtMessaggio)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TabControl1)
        Me.MinimizeBox = False
        Me.Name = "FrmNuovoMessaggio"
        Me.Text = "Nuovo messaggio"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.cmdAnnulla, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdInviaMessaggio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdInserisciMessaggioPredefinito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GestisciBTN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents InputPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents comboDestinatari As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CboMessaggi As System.Windows.Forms.ComboBox
    Friend WithEvents prt1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMessaggio As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdAnnulla As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdInviaMessaggio As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdInserisciMessaggioPredefinito As Due.CF.Components.Due_ImageButton
    Friend WithEvents TimerTest As System.Windows.Forms.Timer
    Friend WithEvents GestisciBTN As Due.CF.Components.Due_ImageButton
End Class
