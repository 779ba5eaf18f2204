<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Due_RiattivazioneWiFi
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
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Due_RiattivazioneWiFi))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MsgLBL = New System.Windows.Forms.Label
        Me.StatusLBL = New System.Windows.Forms.Label
        Me.Due_CurrentNetworkInterfaceMasterViewer1 = New Due.CF.Components.Due_CurrentNetworkInterfaceMasterViewer
        Me.ExitBTN = New Due.CF.Components.Due_ImageButton
        Me.wifiPS = New EasyPDA.Due_WiFiPowerSwitcher
        Me.StartTimer = New System.Windows.Forms.Timer
        Me.CloseTimer = New System.Windows.Forms.Timer
        Me.AutoCloseTimer = New System.Windows.Forms.Timer
        CType(Me.ExitBTN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MsgLBL
        '
        Me.MsgLBL.Dock = System.Windows.Forms.DockStyle.Top
        Me.MsgLBL.Location = New System.Drawing.Point(0, 26)
        Me.MsgLBL.Name = "MsgLBL"
        Me.MsgLBL.Size = New System.Drawing.Size(240, 29)
        Me.MsgLBL.Text = "La connessione wifi non è operativa. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Il sistema cerc" & _
            "herà di riabilitarla."
        Me.MsgLBL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StatusLBL
        '
        Me.StatusLBL.Dock = System.Windows.Forms.DockStyle.Top
        Me.StatusLBL.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.StatusLBL.Location = New System.Drawing.Point(0, 0)
        Me.StatusLBL.Name = "StatusLBL"
        Me.StatusLBL.Size = New System.Drawing.Size(240, 26)
        Me.StatusLBL.Text = "---"
        Me.StatusLBL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Due_CurrentNetworkInterfaceMasterViewer1
        '
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Location = New System.Drawing.Point(0, 55)
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Name = "Due_CurrentNetworkInterfaceMasterViewer1"
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Size = New System.Drawing.Size(240, 118)
        Me.Due_CurrentNetworkInterfaceMasterViewer1.TabIndex = 2
        '
        'ExitBTN
        '
        Me.ExitBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExitBTN.ButtonText = "Annulla"
        Me.ExitBTN.Location = New System.Drawing.Point(122, 179)
        Me.ExitBTN.LowResImage = CType(resources.GetObject("ExitBTN.LowResImage"), System.Drawing.Image)
        Me.ExitBTN.Name = "ExitBTN"
        Me.ExitBTN.Size = New System.Drawing.Size(118, 87)
        Me.ExitBTN.TabIndex = 3
        Me.ExitBTN.Visible = False
        '
        'wifiPS
        '
        Me.wifiPS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.wifiPS.Location = New System.Drawing.Point(0, 179)
        Me.wifiPS.Name = "wifiPS"
        Me.wifiPS.Size = New System.Drawing.Size(118, 87)
        Me.wifiPS.TabIndex = 6
        Me.wifiPS.Visible = False
        '
        'StartTimer
        '
        Me.StartTimer.Interval = 1000
        '
        'CloseTimer
        '
        Me.CloseTimer.Interval = 2000
        '
        'AutoCloseTimer
        '
        Me.AutoCloseTimer.Interval = 3000
        '
        'Due_RiattivazioneWiFi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Due_CurrentNetworkInterfaceMasterViewer1)
        Me.Controls.Add(Me.MsgLBL)
        Me.Controls.Add(Me.wifiPS)
        Me.Controls.Add(Me.ExitBTN)
        Me.Controls.Add(Me.StatusLBL)
        Me.Menu = Me.mainMenu1
        Me.Name = "Due_RiattivazioneWiFi"
        Me.Text = "Riattivazione automatica WiFi"
        CType(Me.ExitBTN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MsgLBL As System.Windows.Forms.Label
    Friend WithEvents StatusLBL As System.Windows.Forms.Label
    Friend WithEvents Due_CurrentNetworkInterfaceMasterViewer1 As Due.CF.Components.Due_CurrentNetworkInterfaceMasterViewer
    Friend WithEvents ExitBTN As Due.CF.Components.Due_ImageButton
    Friend WithEvents wifiPS As Due_WiFiPowerSwitcher
    Private WithEvents StartTimer As System.Windows.Forms.Timer
    Friend WithEvents CloseTimer As System.Windows.Forms.Timer
    Private WithEvents AutoCloseTimer As System.Windows.Forms.Timer
End Class
