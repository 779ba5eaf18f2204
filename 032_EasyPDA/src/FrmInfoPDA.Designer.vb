<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInfoPDA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmInfoPDA))
        Me.lblNomeUtente = New System.Windows.Forms.Label
        Me.Due_WiFiPowerSwitcher1 = New EasyPDA.Due_WiFiPowerSwitcher
        Me.CurrentNetworkInterfaceMonitor = New Due.CF.Components.Due_CurrentNetworkInterfaceMonitor
        Me.cmdEliminaComandeSospese = New Due.CF.Components.Due_ImageButton
        Me.cmdChiudi = New Due.CF.Components.Due_ImageButton
        Me.Due_MemoryBar1 = New Due.CF.Components.Due_MemoryBar
        Me.Due_BatteryBar1 = New Due.CF.Components.Due_BatteryBar
        Me.FreeMemoryBTN = New Due.CF.Components.Due_ImageButton
        CType(Me.cmdEliminaComandeSospese, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdChiudi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FreeMemoryBTN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNomeUtente
        '
        Me.lblNomeUtente.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNomeUtente.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblNomeUtente.Location = New System.Drawing.Point(0, 0)
        Me.lblNomeUtente.Name = "lblNomeUtente"
        Me.lblNomeUtente.Size = New System.Drawing.Size(238, 28)
        Me.lblNomeUtente.Text = "NOME UTENTE"
        Me.lblNomeUtente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Due_WiFiPowerSwitcher1
        '
        Me.Due_WiFiPowerSwitcher1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Due_WiFiPowerSwitcher1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Due_WiFiPowerSwitcher1.Location = New System.Drawing.Point(0, 135)
        Me.Due_WiFiPowerSwitcher1.Name = "Due_WiFiPowerSwitcher1"
        Me.Due_WiFiPowerSwitcher1.Size = New System.Drawing.Size(238, 40)
        Me.Due_WiFiPowerSwitcher1.TabIndex = 43
        '
        'CurrentNetworkInterfaceMonitor
        '
        Me.CurrentNetworkInterfaceMonitor.Dock = System.Windows.Forms.DockStyle.Top
        Me.CurrentNetworkInterfaceMonitor.ErrorLevel = 5
        Me.CurrentNetworkInterfaceMonitor.Interval = 2000
        Me.CurrentNetworkInterfaceMonitor.Location = New System.Drawing.Point(0, 28)
        Me.CurrentNetworkInterfaceMonitor.Name = "CurrentNetworkInterfaceMonitor"
        Me.CurrentNetworkInterfaceMonitor.Size = New System.Drawing.Size(238, 64)
        Me.CurrentNetworkInterfaceMonitor.TabIndex = 37
        Me.CurrentNetworkInterfaceMonitor.WarningLevel = 3
        '
        'cmdEliminaComandeSospese
        '
        Me.cmdEliminaComandeSospese.AdaptImage = True
        Me.cmdEliminaComandeSospese.BorderColor = System.Drawing.Color.Black
        Me.cmdEliminaComandeSospese.ButtonText = "Elimina comande sospese"
        Me.cmdEliminaComandeSospese.Checked = False
        Me.cmdEliminaComandeSospese.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdEliminaComandeSospese.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cmdEliminaComandeSospese.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cmdEliminaComandeSospese.ImagePadding = 2
        Me.cmdEliminaComandeSospese.Location = New System.Drawing.Point(0, 215)
        Me.cmdEliminaComandeSospese.LowResImage = CType(resources.GetObject("cmdEliminaComandeSospese.LowResImage"), System.Drawing.Image)
        Me.cmdEliminaComandeSospese.Name = "cmdEliminaComandeSospese"
        Me.cmdEliminaComandeSospese.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdEliminaComandeSospese.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdEliminaComandeSospese.Size = New System.Drawing.Size(238, 40)
        Me.cmdEliminaComandeSospese.TabIndex = 30
        '
        'cmdChiudi
        '
        Me.cmdChiudi.AdaptImage = True
        Me.cmdChiudi.BorderColor = System.Drawing.Color.Black
        Me.cmdChiudi.ButtonText = "Chiudi"
        Me.cmdChiudi.Checked = False
        Me.cmdChiudi.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdChiudi.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cmdChiudi.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cmdChiudi.ImagePadding = 4
        Me.cmdChiudi.Location = New System.Drawing.Point(0, 255)
        Me.cmdChiudi.LowResImage = CType(resources.GetObject("cmdChiudi.LowResImage"), System.Drawing.Image)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdChiudi.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdChiudi.Size = New System.Drawing.Size(238, 40)
        Me.cmdChiudi.TabIndex = 0
        '
        'Due_MemoryBar1
        '
        Me.Due_MemoryBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Due_MemoryBar1.Location = New System.Drawing.Point(0, 92)
        Me.Due_MemoryBar1.Name = "Due_MemoryBar1"
        Me.Due_MemoryBar1.Size = New System.Drawing.Size(238, 20)
        Me.Due_MemoryBar1.TabIndex = 48
        '
        'Due_BatteryBar1
        '
        Me.Due_BatteryBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Due_BatteryBar1.Location = New System.Drawing.Point(0, 112)
        Me.Due_BatteryBar1.Name = "Due_BatteryBar1"
        Me.Due_BatteryBar1.Size = New System.Drawing.Size(238, 20)
        Me.Due_BatteryBar1.TabIndex = 49
        '
        'FreeMemoryBTN
        '
        Me.FreeMemoryBTN.AdaptImage = True
        Me.FreeMemoryBTN.BorderColor = System.Drawing.Color.Black
        Me.FreeMemoryBTN.ButtonText = "Libera memoria RAM"
        Me.FreeMemoryBTN.Checked = False
        Me.FreeMemoryBTN.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.FreeMemoryBTN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FreeMemoryBTN.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.FreeMemoryBTN.ImagePadding = 2
        Me.FreeMemoryBTN.Location = New System.Drawing.Point(0, 175)
        Me.FreeMemoryBTN.LowResImage = CType(resources.GetObject("FreeMemoryBTN.LowResImage"), System.Drawing.Image)
        Me.FreeMemoryBTN.Name = "FreeMemoryBTN"
        Me.FreeMemoryBTN.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.FreeMemoryBTN.PushedBorderColor = System.Drawing.Color.Red
        Me.FreeMemoryBTN.Size = New System.Drawing.Size(238, 40)
        Me.FreeMemoryBTN.TabIndex = 50
        '
        'FrmInfoPDA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.Due_WiFiPowerSwitcher1)
        Me.Controls.Add(Me.Due_BatteryBar1)
        Me.Controls.Add(Me.Due_MemoryBar1)
        Me.Controls.Add(Me.FreeMemoryBTN)
        Me.Controls.Add(Me.CurrentNetworkInterfaceMonitor)
        Me.Controls.Add(Me.lblNomeUtente)
        Me.Controls.Add(Me.cmdEliminaComandeSospese)
        Me.Controls.Add(Me.cmdChiudi)
        Me.MinimizeBox = False
        Me.Name = "FrmInfoPDA"
        Me.Text = "Informazioni"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.cmdEliminaComandeSospese, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdChiudi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FreeMemoryBTN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNomeUtente As System.Windows.Forms.Label
    Friend WithEvents CurrentNetworkInterfaceMonitor As Due.CF.Components.Due_CurrentNetworkInterfaceMonitor
    Private WithEvents cmdChiudi As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdEliminaComandeSospese As Due.CF.Components.Due_ImageButton
    Friend WithEvents Due_WiFiPowerSwitcher1 As EasyPDA.Due_WiFiPowerSwitcher
    Friend WithEvents Due_MemoryBar1 As Due.CF.Components.Due_MemoryBar
    Friend WithEvents Due_BatteryBar1 As Due.CF.Components.Due_BatteryBar
    Private WithEvents FreeMemoryBTN As Due.CF.Components.Due_ImageButton
End Class
