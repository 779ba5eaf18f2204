<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Due_WiFiPowerSwitcher
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Due_WiFiPowerSwitcher))
        Me.cmdAccendiWifi = New Due.CF.Components.Due_ImageButton
        CType(Me.cmdAccendiWifi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAccendiWifi
        '
        Me.cmdAccendiWifi.AdaptImage = True
        Me.cmdAccendiWifi.BorderColor = System.Drawing.Color.Black
        Me.cmdAccendiWifi.Checked = False
        Me.cmdAccendiWifi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdAccendiWifi.HighResImage = Nothing
        Me.cmdAccendiWifi.ImagePadding = 4
        Me.cmdAccendiWifi.Location = New System.Drawing.Point(0, 0)
        Me.cmdAccendiWifi.LowResImage = CType(resources.GetObject("cmdAccendiWifi.LowResImage"), System.Drawing.Image)
        Me.cmdAccendiWifi.Name = "cmdAccendiWifi"
        Me.cmdAccendiWifi.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdAccendiWifi.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdAccendiWifi.Size = New System.Drawing.Size(109, 49)
        Me.cmdAccendiWifi.TabIndex = 12
        Me.cmdAccendiWifi.ButtonText = "Accendi WiFi"
        '
        'Due_WiFiPowerSwitcher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.cmdAccendiWifi)
        Me.Name = "Due_WiFiPowerSwitcher"
        Me.Size = New System.Drawing.Size(109, 49)
        CType(Me.cmdAccendiWifi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cmdAccendiWifi As Due.CF.Components.Due_ImageButton

End Class
