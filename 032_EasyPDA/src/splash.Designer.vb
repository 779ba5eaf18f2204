<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class splash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Label1 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(splash))
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblVersione = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DeviceInfoLBL = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.comboUsername = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdSincronizzaDatiServer = New Due.CF.Components.Due_ImageButton
        Me.cmdEntra = New Due.CF.Components.Due_ImageButton
        Me.ProgressBarWait = New Due.CF.Components.Due_ProgressBar
        Me.InfoLBL = New System.Windows.Forms.Label
        Me.InputPanel = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.cmdImpostazioni = New Due.CF.Components.Due_ImageButton
        Me.cmdEsci = New Due.CF.Components.Due_ImageButton
        Me.cmdInfoLicenza = New Due.CF.Components.Due_ImageButton
        Me.lblAccessPointCollegato = New Due.CF.Components.Due_CurrentNetworkInterfaceMonitor
        Me.Due_WiFiPowerSwitcher1 = New EasyPDA.Due_WiFiPowerSwitcher
        Me.LicenseTimer = New System.Windows.Forms.Timer
        Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.cmdSincronizzaDatiServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdEntra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdImpostazioni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdEsci, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdInfoLicenza, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Label1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Label1.ForeColor = System.Drawing.Color.White
        Label1.Location = New System.Drawing.Point(166, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(72, 14)
        Label1.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.txtPassword.Location = New System.Drawing.Point(165, 17)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(471, 24)
        Me.txtPassword.TabIndex = 4
        '
        'lblVersione
        '
        Me.lblVersione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersione.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblVersione.ForeColor = System.Drawing.Color.White
        Me.lblVersione.Location = New System.Drawing.Point(0, 57)
        Me.lblVersione.Name = "lblVersione"
        Me.lblVersione.Size = New System.Drawing.Size(638, 10)
        Me.lblVersione.Text = "Ver 1.12.1234.56789"
        Me.lblVersione.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkBlue
        Me.Panel1.Controls.Add(Me.DeviceInfoLBL)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.comboUsername)
        Me.Panel1.Controls.Add(Label1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblVersione)
        Me.Panel1.Controls.Add(Me.txtPassword)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 73)
        '
        'DeviceInfoLBL
        '
        Me.DeviceInfoLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeviceInfoLBL.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DeviceInfoLBL.ForeColor = System.Drawing.Color.White
        Me.DeviceInfoLBL.Location = New System.Drawing.Point(0, 44)
        Me.DeviceInfoLBL.Name = "DeviceInfoLBL"
        Me.DeviceInfoLBL.Size = New System.Drawing.Size(638, 10)
        Me.DeviceInfoLBL.Text = "Descrizione estesa del palmare"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(45, 41)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'comboUsername
        '
        Me.comboUsername.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.comboUsername.Location = New System.Drawing.Point(47, 16)
        Me.comboUsername.Name = "comboUsername"
        Me.comboUsername.Size = New System.Drawing.Size(114, 24)
        Me.comboUsername.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(47, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 14)
        Me.Label3.Text = "Utente"
        '
        'cmdSincronizzaDatiServer
        '
        Me.cmdSincronizzaDatiServer.AdaptImage = True
        Me.cmdSincronizzaDatiServer.BackColor = System.Drawing.Color.Khaki
        Me.cmdSincronizzaDatiServer.BorderColor = System.Drawing.Color.Black
        Me.cmdSincronizzaDatiServer.ButtonText = "Sincronizza"
        Me.cmdSincronizzaDatiServer.Checked = False
        Me.cmdSincronizzaDatiServer.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdSincronizzaDatiServer.HighResImage = CType(resources.GetObject("cmdSincronizzaDatiServer.HighResImage"), System.Drawing.Image)
        Me.cmdSincronizzaDatiServer.ImagePadding = 4
        Me.cmdSincronizzaDatiServer.Location = New System.Drawing.Point(159, 151)
        Me.cmdSincronizzaDatiServer.LowResImage = CType(resources.GetObject("cmdSincronizzaDatiServer.LowResImage"), System.Drawing.Image)
        Me.cmdSincronizzaDatiServer.Name = "cmdSincronizzaDatiServer"
        Me.cmdSincronizzaDatiServer.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdSincronizzaDatiServer.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdSincronizzaDatiServer.Size = New System.Drawing.Size(78, 77)
        Me.cmdSincronizzaDatiServer.TabIndex = 13
        Me.cmdSincronizzaDatiServer.Visible = False
        '
        'cmdEntra
        '
        Me.cmdEntra.AdaptImage = True
        Me.cmdEntra.BackColor = System.Drawing.Color.PowderBlue
        Me.cmdEntra.BorderColor = System.Drawing.Color.Black
        Me.cmdEntra.ButtonText = "Ai tavoli"
        Me.cmdEntra.Checked = False
        Me.cmdEntra.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdEntra.ImagePadding = 4
        Me.cmdEntra.Location = New System.Drawing.Point(159, 75)
        Me.cmdEntra.LowResImage = CType(resources.GetObject("cmdEntra.LowResImage"), System.Drawing.Image)
        Me.cmdEntra.Name = "cmdEntra"
        Me.cmdEntra.PushedBackgroundColor = System.Drawing.Color.Azure
        Me.cmdEntra.PushedBorderColor = System.Drawing.Color.SteelBlue
        Me.cmdEntra.Size = New System.Drawing.Size(78, 75)
        Me.cmdEntra.TabIndex = 14
        Me.cmdEntra.Visible = False
        '
        'ProgressBarWait
        '
        Me.ProgressBarWait.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBarWait.Location = New System.Drawing.Point(0, 399)
        Me.ProgressBarWait.Maximum = 0
        Me.ProgressBarWait.Minimum = 0
        Me.ProgressBarWait.Name = "ProgressBarWait"
        Me.ProgressBarWait.PercentageOnlyFormat = "{0}%"
        Me.ProgressBarWait.ShowPercentage = True
        Me.ProgressBarWait.Size = New System.Drawing.Size(638, 18)
        Me.ProgressBarWait.TabIndex = 35
        Me.ProgressBarWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ProgressBarWait.TextAndPercentageFormat = "{0} [{1}%]"
        Me.ProgressBarWait.TextColor = System.Drawing.SystemColors.HighlightText
        Me.ProgressBarWait.TextOnlyFormat = "{0}"
        Me.ProgressBarWait.Value = 5
        Me.ProgressBarWait.Visible = False
        '
        'InfoLBL
        '
        Me.InfoLBL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoLBL.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.InfoLBL.ForeColor = System.Drawing.Color.Red
        Me.InfoLBL.Location = New System.Drawing.Point(0, 231)
        Me.InfoLBL.Name = "InfoLBL"
        Me.InfoLBL.Size = New System.Drawing.Size(638, 184)
        Me.InfoLBL.Text = "Demo"
        '
        'cmdImpostazioni
        '
        Me.cmdImpostazioni.AdaptImage = True
        Me.cmdImpostazioni.BackColor = System.Drawing.Color.Khaki
        Me.cmdImpostazioni.BorderColor = System.Drawing.Color.Black
        Me.cmdImpostazioni.ButtonText = "Impostazioni"
        Me.cmdImpostazioni.Checked = False
        Me.cmdImpostazioni.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdImpostazioni.HighResImage = CType(resources.GetObject("cmdImpostazioni.HighResImage"), System.Drawing.Image)
        Me.cmdImpostazioni.ImagePadding = 4
        Me.cmdImpostazioni.Location = New System.Drawing.Point(80, 151)
        Me.cmdImpostazioni.LowResImage = CType(resources.GetObject("cmdImpostazioni.LowResImage"), System.Drawing.Image)
        Me.cmdImpostazioni.Name = "cmdImpostazioni"
        Me.cmdImpostazioni.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdImpostazioni.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdImpostazioni.Size = New System.Drawing.Size(78, 77)
        Me.cmdImpostazioni.TabIndex = 18
        Me.cmdImpostazioni.Visible = False
        '
        'cmdEsci
        '
        Me.cmdEsci.AdaptImage = True
        Me.cmdEsci.BorderColor = System.Drawing.Color.Black
        Me.cmdEsci.ButtonText = "Esci"
        Me.cmdEsci.Checked = False
        Me.cmdEsci.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdEsci.HighResImage = CType(resources.GetObject("cmdEsci.HighResImage"), System.Drawing.Image)
        Me.cmdEsci.ImagePadding = 4
        Me.cmdEsci.Location = New System.Drawing.Point(1, 75)
        Me.cmdEsci.LowResImage = CType(resources.GetObject("cmdEsci.LowResImage"), System.Drawing.Image)
        Me.cmdEsci.Name = "cmdEsci"
        Me.cmdEsci.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdEsci.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdEsci.Size = New System.Drawing.Size(78, 75)
        Me.cmdEsci.TabIndex = 19
        '
        'cmdInfoLicenza
        '
        Me.cmdInfoLicenza.AdaptImage = True
        Me.cmdInfoLicenza.BorderColor = System.Drawing.Color.Black
        Me.cmdInfoLicenza.ButtonText = "Info"
        Me.cmdInfoLicenza.Checked = False
        Me.cmdInfoLicenza.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdInfoLicenza.HighResImage = CType(resources.GetObject("cmdInfoLicenza.HighResImage"), System.Drawing.Image)
        Me.cmdInfoLicenza.ImagePadding = 4
        Me.cmdInfoLicenza.Location = New System.Drawing.Point(80, 75)
        Me.cmdInfoLicenza.LowResImage = CType(resources.GetObject("cmdInfoLicenza.LowResImage"), System.Drawing.Image)
        Me.cmdInfoLicenza.Name = "cmdInfoLicenza"
        Me.cmdInfoLicenza.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdInfoLicenza.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdInfoLicenza.Size = New System.Drawing.Size(78, 75)
        Me.cmdInfoLicenza.TabIndex = 26
        Me.cmdInfoLicenza.Visible = False
        '
        'lblAccessPointCollegato
        '
        Me.lblAccessPointCollegato.BackColor = System.Drawing.Color.Gainsboro
        Me.lblAccessPointCollegato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAccessPointCollegato.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblAccessPointCollegato.Enabled = False
        Me.lblAccessPointCollegato.ErrorLevel = 5
        Me.lblAccessPointCollegato.Interval = 2000
        Me.lblAccessPointCollegato.Location = New System.Drawing.Point(0, 417)
        Me.lblAccessPointCollegato.Name = "lblAccessPointCollegato"
        Me.lblAccessPointCollegato.Size = New System.Drawing.Size(638, 38)
        Me.lblAccessPointCollegato.TabIndex = 32
        Me.lblAccessPointCollegato.Visible = False
        Me.lblAccessPointCollegato.WarningLevel = 3
        '
        'Due_WiFiPowerSwitcher1
        '
        Me.Due_WiFiPowerSwitcher1.Location = New System.Drawing.Point(1, 151)
        Me.Due_WiFiPowerSwitcher1.Name = "Due_WiFiPowerSwitcher1"
        Me.Due_WiFiPowerSwitcher1.Size = New System.Drawing.Size(78, 77)
        Me.Due_WiFiPowerSwitcher1.TabIndex = 33
        '
        'LicenseTimer
        '
        Me.LicenseTimer.Interval = 3000
        '
        'splash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.Due_WiFiPowerSwitcher1)
        Me.Controls.Add(Me.InfoLBL)
        Me.Controls.Add(Me.cmdInfoLicenza)
        Me.Controls.Add(Me.cmdEsci)
        Me.Controls.Add(Me.cmdImpostazioni)
        Me.Controls.Add(Me.cmdSincronizzaDatiServer)
        Me.Controls.Add(Me.cmdEntra)
        Me.Controls.Add(Me.ProgressBarWait)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblAccessPointCollegato)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "splash"
        Me.Text = "EasyPda"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        CType(Me.cmdSincronizzaDatiServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdEntra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdImpostazioni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdEsci, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdInfoLicenza, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblVersione As System.Windows.Forms.Label
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents comboUsername As System.Windows.Forms.ComboBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBarWait As Due.CF.Components.Due_ProgressBar
    Friend WithEvents InfoLBL As System.Windows.Forms.Label
    Friend WithEvents InputPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAccessPointCollegato As Due.CF.Components.Due_CurrentNetworkInterfaceMonitor
    Private WithEvents cmdSincronizzaDatiServer As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdEntra As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdImpostazioni As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdEsci As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdInfoLicenza As Due.CF.Components.Due_ImageButton
    Friend WithEvents Due_WiFiPowerSwitcher1 As EasyPDA.Due_WiFiPowerSwitcher
    Friend WithEvents DeviceInfoLBL As System.Windows.Forms.Label
    Friend WithEvents LicenseTimer As System.Windows.Forms.Timer

End Class
