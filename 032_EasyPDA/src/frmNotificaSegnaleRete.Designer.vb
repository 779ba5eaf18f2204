<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotificaSegnaleRete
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.TimerPing = New System.Windows.Forms.Timer
        Me.lblAccessPointCollegato = New System.Windows.Forms.Label
        Me.Due_WiFiPowerSwitcher1 = New Due_WiFiPowerSwitcher
        Me.Due_CurrentNetworkInterfaceMasterViewer1 = New Due.CF.Components.Due_CurrentNetworkInterfaceMasterViewer
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 77)
        Me.Label1.Text = "Segnale di rete troppo debole o problemi di connessione. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ritornare in co" & _
            "pertura per poter proseguire."
        '
        'TimerPing
        '
        Me.TimerPing.Interval = 1000
        '
        'lblAccessPointCollegato
        '
        Me.lblAccessPointCollegato.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAccessPointCollegato.Location = New System.Drawing.Point(0, 77)
        Me.lblAccessPointCollegato.Name = "lblAccessPointCollegato"
        Me.lblAccessPointCollegato.Size = New System.Drawing.Size(240, 22)
        Me.lblAccessPointCollegato.Text = "Collegato a:"
        Me.lblAccessPointCollegato.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Due_WiFiPowerSwitcher1
        '
        Me.Due_WiFiPowerSwitcher1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Due_WiFiPowerSwitcher1.Location = New System.Drawing.Point(0, 99)
        Me.Due_WiFiPowerSwitcher1.Name = "Due_WiFiPowerSwitcher1"
        Me.Due_WiFiPowerSwitcher1.Size = New System.Drawing.Size(240, 51)
        Me.Due_WiFiPowerSwitcher1.TabIndex = 11
        '
        'Due_CurrentNetworkInterfaceMasterViewer1
        '
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Due_CurrentNetworkInterfaceMasterViewer1.ErrorLevel = 5
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Location = New System.Drawing.Point(0, 160)
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Name = "Due_CurrentNetworkInterfaceMasterViewer1"
        Me.Due_CurrentNetworkInterfaceMasterViewer1.Size = New System.Drawing.Size(240, 160)
        Me.Due_CurrentNetworkInterfaceMasterViewer1.TabIndex = 12
        Me.Due_CurrentNetworkInterfaceMasterViewer1.WarningLevel = 3
        '
        'frmNotificaSegnaleRete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.Due_CurrentNetworkInterfaceMasterViewer1)
        Me.Controls.Add(Me.Due_WiFiPowerSwitcher1)
        Me.Controls.Add(Me.lblAccessPointCollegato)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmNotificaSegnaleRete"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TimerPing As System.Windows.Forms.Timer
    Friend WithEvents lblAccessPointCollegato As System.Windows.Forms.Label
    Friend WithEvents Due_WiFiPowerSwitcher1 As Due_WiFiPowerSwitcher
    Friend WithEvents Due_CurrentNetworkInterfaceMasterViewer1 As Due.CF.Components.Due_CurrentNetworkInterfaceMasterViewer
End Class
