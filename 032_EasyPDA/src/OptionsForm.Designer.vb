<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsForm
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.lstMac = New System.Windows.Forms.TextBox
        Me.DbPort = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdTestConnessione = New Due.CF.Components.Due_ImageButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.pwdDati = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Username = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.DBName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pwdStampa = New System.Windows.Forms.TextBox
        Me.Palmare = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CmdRecuperaDatabase = New System.Windows.Forms.Button
        Me.GroupBox1 = New OpenNETCF.Windows.Forms.GroupBox
        Me.ServerPingBTN = New System.Windows.Forms.Button
        Me.txtNomeWifi = New System.Windows.Forms.TextBox
        Me.txtIPServerPing = New System.Windows.Forms.TextBox
        Me.txtSogliaAttenzione = New System.Windows.Forms.TextBox
        Me.txtSogliaBlocco = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkRicercaCodicePredefinita = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.CurrentNetworkInterfaceMonitor = New Due.CF.Components.Due_CurrentNetworkInterfaceMasterViewer
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.grdOpzioni = New Due.CF.Components.Due_MobileGrid
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.Due_CurrentNetworkInterfaceMasterViewer1 = New Due.CF.Components.Due_CurrentNetworkInterfaceMasterViewer
        Me.CloseBTN = New Due.CF.Components.Due_ImageButton
        Me.Button1 = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.cmdTestConnessione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.CloseBTN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(638, 411)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lstMac)
        Me.TabPage1.Controls.Add(Me.DbPort)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.cmdTestConnessione)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.pwdDati)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Username)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.DBName)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtServer)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.pwdStampa)
        Me.TabPage1.Controls.Add(Me.Palmare)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(630, 382)
        Me.TabPage1.Text = "Server"
        '
        'lstMac
        '
        Me.lstMac.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lstMac.Location = New System.Drawing.Point(48, 164)
        Me.lstMac.Multiline = True
        Me.lstMac.Name = "lstMac"
        Me.lstMac.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.lstMac.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lstMac.Size = New System.Drawing.Size(580, 217)
        Me.lstMac.TabIndex = 32
        '
        'DbPort
        '
        Me.DbPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DbPort.Location = New System.Drawing.Point(119, 57)
        Me.DbPort.Name = "DbPort"
        Me.DbPort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.DbPort.Size = New System.Drawing.Size(509, 23)
        Me.DbPort.TabIndex = 25
        Me.DbPort.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 15)
        Me.Label6.Text = "Keys"
        '
        'cmdTestConnessione
        '
        Me.cmdTestConnessione.AdaptImage = True
        Me.cmdTestConnessione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTestConnessione.BorderColor = System.Drawing.Color.Black
        Me.cmdTestConnessione.ButtonText = "Test connessione"
        Me.cmdTestConnessione.Checked = False
        Me.cmdTestConnessione.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdTestConnessione.ImagePadding = 4
        Me.cmdTestConnessione.Location = New System.Drawing.Point(119, 115)
        Me.cmdTestConnessione.LowResImage = CType(resources.GetObject("cmdTestConnessione.LowResImage"), System.Drawing.Image)
        Me.cmdTestConnessione.Name = "cmdTestConnessione"
        Me.cmdTestConnessione.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdTestConnessione.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdTestConnessione.Size = New System.Drawing.Size(509, 43)
        Me.cmdTestConnessione.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(122, 15)
        Me.Label5.Text = "Nome PDA"
        '
        'pwdDati
        '
        Me.pwdDati.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pwdDati.Location = New System.Drawing.Point(119, 92)
        Me.pwdDati.Name = "pwdDati"
        Me.pwdDati.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.pwdDati.Size = New System.Drawing.Size(509, 23)
        Me.pwdDati.TabIndex = 10
        Me.pwdDati.Text = "PASSWORD_PLACEHOLDER"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(119, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 23)
        Me.Label4.Text = "Password"
        '
        'Username
        '
        Me.Username.Location = New System.Drawing.Point(0, 95)
        Me.Username.Name = "Username"
        Me.Username.Size = New System.Drawing.Size(110, 23)
        Me.Username.TabIndex = 7
        Me.Username.Text = "sa"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 13)
        Me.Label3.Text = "Utente"
        '
        'DBName
        '
        Me.DBName.Location = New System.Drawing.Point(0, 58)
        Me.DBName.Name = "DBName"
        Me.DBName.Size = New System.Drawing.Size(110, 23)
        Me.DBName.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 13)
        Me.Label2.Text = "Archivio"
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.Location = New System.Drawing.Point(0, 20)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(628, 23)
        Me.txtServer.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 14)
        Me.Label1.Text = "Server"
        '
        'pwdStampa
        '
        Me.pwdStampa.Location = New System.Drawing.Point(0, 136)
        Me.pwdStampa.Name = "pwdStampa"
        Me.pwdStampa.Size = New System.Drawing.Size(110, 23)
        Me.pwdStampa.TabIndex = 24
        Me.pwdStampa.Text = "pwdStampa"
        Me.pwdStampa.Visible = False
        '
        'Palmare
        '
        Me.Palmare.Location = New System.Drawing.Point(0, 136)
        Me.Palmare.Name = "Palmare"
        Me.Palmare.Size = New System.Drawing.Size(110, 23)
        Me.Palmare.TabIndex = 12
        Me.Palmare.Text = "TextBox21"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CmdRecuperaDatabase)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.chkRicercaCodicePredefinita)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(230, 222)
        Me.TabPage2.Text = "Opzioni"
        '
        'CmdRecuperaDatabase
        '
        Me.CmdRecuperaDatabase.Dock = System.Windows.Forms.DockStyle.Top
        Me.CmdRecuperaDatabase.Location = New System.Drawing.Point(0, 184)
        Me.CmdRecuperaDatabase.Name = "CmdRecuperaDatabase"
        Me.CmdRecuperaDatabase.Size = New System.Drawing.Size(230, 38)
        Me.CmdRecuperaDatabase.TabIndex = 17
        Me.CmdRecuperaDatabase.Text = "Recupera database"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.ServerPingBTN)
        Me.GroupBox1.Controls.Add(Me.txtNomeWifi)
        Me.GroupBox1.Controls.Add(Me.txtIPServerPing)
        Me.GroupBox1.Controls.Add(Me.txtSogliaAttenzione)
        Me.GroupBox1.Controls.Add(Me.txtSogliaBlocco)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(0, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(230, 163)
        Me.GroupBox1.TabIndex = 18
        '
        'ServerPingBTN
        '
        Me.ServerPingBTN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ServerPingBTN.Location = New System.Drawing.Point(2, 91)
        Me.ServerPingBTN.Name = "ServerPingBTN"
        Me.ServerPingBTN.Size = New System.Drawing.Size(226, 38)
        Me.ServerPingBTN.TabIndex = 18
        Me.ServerPingBTN.Text = "Server ping"
        '
        'txtNomeWifi
        '
        Me.txtNomeWifi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNomeWifi.Location = New System.Drawing.Point(104, 134)
        Me.txtNomeWifi.Name = "txtNomeWifi"
        Me.txtNomeWifi.Size = New System.Drawing.Size(124, 23)
        Me.txtNomeWifi.TabIndex = 10
        '
        'txtIPServerPing
        '
        Me.txtIPServerPing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIPServerPing.Location = New System.Drawing.Point(104, 65)
        Me.txtIPServerPing.Name = "txtIPServerPing"
        Me.txtIPServerPing.Size = New System.Drawing.Size(124, 23)
        Me.txtIPServerPing.TabIndex = 9
        Me.txtIPServerPing.Text = "50"
        '
        'txtSogliaAttenzione
        '
        Me.txtSogliaAttenzione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSogliaAttenzione.Location = New System.Drawing.Point(121, 36)
        Me.txtSogliaAttenzione.Name = "txtSogliaAttenzione"
        Me.txtSogliaAttenzione.Size = New System.Drawing.Size(107, 23)
        Me.txtSogliaAttenzione.TabIndex = 8
        Me.txtSogliaAttenzione.Text = "50"
        '
        'txtSogliaBlocco
        '
        Me.txtSogliaBlocco.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSogliaBlocco.Location = New System.Drawing.Point(121, 6)
        Me.txtSogliaBlocco.Name = "txtSogliaBlocco"
        Me.txtSogliaBlocco.Size = New System.Drawing.Size(107, 23)
        Me.txtSogliaBlocco.TabIndex = 7
        Me.txtSogliaBlocco.Text = "10"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(3, 136)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(99, 16)
        Me.Label10.Text = "Nome rete WiFi"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(3, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 16)
        Me.Label9.Text = "Indirizzo IP"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(3, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(129, 16)
        Me.Label8.Text = "Soglia di attenzione"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(3, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 16)
        Me.Label7.Text = "Soglia di blocco"
        '
        'chkRicercaCodicePredefinita
        '
        Me.chkRicercaCodicePredefinita.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkRicercaCodicePredefinita.Location = New System.Drawing.Point(0, 0)
        Me.chkRicercaCodicePredefinita.Name = "chkRicercaCodicePredefinita"
        Me.chkRicercaCodicePredefinita.Size = New System.Drawing.Size(230, 21)
        Me.chkRicercaCodicePredefinita.TabIndex = 1
        Me.chkRicercaCodicePredefinita.Text = "Imposta ins. per codice come ins. pred."
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.CurrentNetworkInterfaceMonitor)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(230, 222)
        Me.TabPage3.Text = "Rete"
        '
        'CurrentNetworkInterfaceMonitor
        '
        Me.CurrentNetworkInterfaceMonitor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CurrentNetworkInterfaceMonitor.ErrorLevel = 5
        Me.CurrentNetworkInterfaceMonitor.Location = New System.Drawing.Point(0, 0)
        Me.CurrentNetworkInterfaceMonitor.Name = "CurrentNetworkInterfaceMonitor"
        Me.CurrentNetworkInterfaceMonitor.Size = New System.Drawing.Size(230, 222)
        Me.CurrentNetworkInterfaceMonitor.TabIndex = 0
        Me.CurrentNetworkInterfaceMonitor.WarningLevel = 3
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdOpzioni)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(230, 222)
        Me.TabPage4.Text = "Avanzate"
        '
        'grdOpzioni
        '
        Me.grdOpzioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grdOpzioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdOpzioni.Location = New System.Drawing.Point(0, 0)
        Me.grdOpzioni.Name = "grdOpzioni"
        Me.grdOpzioni.Size = New System.Drawing.Size(232, 250)
        Me.grdOpzioni.TabIndex = 0
        Me.grdOpzioni.Visible = False
        '
        'InputPanel1
        '
        Me.InputPanel1.Enabled = True
        '
        'Due_CurrentNetworkInterfaceMasterViewer1
        '
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Due_CurrentNetworkInterfaceMasterViewer1.ErrorLevel = 5
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Location = New System.Drawing.Point(0, 0)
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Name = "Due_CurrentNetworkInterfaceMasterViewer1"
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Size = New System.Drawing.Size(240, 245)
        Me.Due_CurrentNetworkInterfaceMasterViewer1.TabIndex = 0
        Me.Due_CurrentNetworkInterfaceMasterViewer1.WarningLevel = 3
        '
        'CloseBTN
        '
        Me.CloseBTN.AdaptImage = True
        Me.CloseBTN.BorderColor = System.Drawing.Color.Black
        Me.CloseBTN.ButtonText = "Salva e chiudi"
        Me.CloseBTN.Checked = False
        Me.CloseBTN.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.CloseBTN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CloseBTN.ImagePadding = 4
        Me.CloseBTN.Location = New System.Drawing.Point(0, 414)
        Me.CloseBTN.LowResImage = CType(resources.GetObject("CloseBTN.LowResImage"), System.Drawing.Image)
        Me.CloseBTN.Name = "CloseBTN"
        Me.CloseBTN.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.CloseBTN.PushedBorderColor = System.Drawing.Color.Red
        Me.CloseBTN.Size = New System.Drawing.Size(638, 41)
        Me.CloseBTN.TabIndex = 15
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(0, 91)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(230, 38)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "Server ping"
        '
        'OptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.CloseBTN)
        Me.Controls.Add(Me.TabControl1)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "OptionsForm"
        Me.Text = "Impostazioni"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.cmdTestConnessione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.CloseBTN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdTestConnessione As Due.CF.Components.Due_ImageButton
    Friend WithEvents Palmare As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pwdDati As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Username As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DBName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents txtNomeWifi As System.Windows.Forms.TextBox
    Friend WithEvents txtIPServerPing As System.Windows.Forms.TextBox
    Friend WithEvents txtSogliaAttenzione As System.Windows.Forms.TextBox
    Friend WithEvents txtSogliaBlocco As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkRicercaCodicePredefinita As System.Windows.Forms.CheckBox
    Friend WithEvents pwdStampa As System.Windows.Forms.TextBox
    Friend WithEvents DbPort As System.Windows.Forms.TextBox
    Friend WithEvents cmdImpostaRete1 As Due.CF.Components.Due_ImageButton
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents CmdRecuperaDatabase As System.Windows.Forms.Button
    Private WithEvents grdOpzioni As Due.CF.Components.Due_MobileGrid
    Friend WithEvents CurrentNetworkInterfaceMonitor As Due.CF.Components.Due_CurrentNetworkInterfaceMasterViewer
    Friend WithEvents Due_CurrentNetworkInterfaceMasterViewer1 As Due.CF.Components.Due_CurrentNetworkInterfaceMasterViewer
    Friend WithEvents CloseBTN As Due.CF.Components.Due_ImageButton
    Friend WithEvents lstMac As System.Windows.Forms.TextBox
    Friend WithEvents ServerPingBTN As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
