<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoLicenza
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoLicenza))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblAzienda = New System.Windows.Forms.Label
        Me.lblRivenditore = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblDatiRivenditore = New System.Windows.Forms.Label
        Me.lblDatiAzienda = New System.Windows.Forms.Label
        Me.AnnullaBtn = New Due.CF.Components.Due_ImageButton
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 17)
        Me.Label1.Text = "Licenza d'uso concessa a:"
        '
        'lblAzienda
        '
        Me.lblAzienda.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAzienda.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblAzienda.Location = New System.Drawing.Point(0, 17)
        Me.lblAzienda.Name = "lblAzienda"
        Me.lblAzienda.Size = New System.Drawing.Size(240, 19)
        Me.lblAzienda.Text = "AZIENDA"
        Me.lblAzienda.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblRivenditore
        '
        Me.lblRivenditore.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRivenditore.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblRivenditore.Location = New System.Drawing.Point(0, 119)
        Me.lblRivenditore.Name = "lblRivenditore"
        Me.lblRivenditore.Size = New System.Drawing.Size(240, 19)
        Me.lblRivenditore.Text = "RIVENDITORE"
        Me.lblRivenditore.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 17)
        Me.Label2.Text = "da:"
        '
        'lblDatiRivenditore
        '
        Me.lblDatiRivenditore.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDatiRivenditore.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.lblDatiRivenditore.Location = New System.Drawing.Point(0, 138)
        Me.lblDatiRivenditore.Name = "lblDatiRivenditore"
        Me.lblDatiRivenditore.Size = New System.Drawing.Size(240, 66)
        Me.lblDatiRivenditore.Text = "RIVENDITORE"
        Me.lblDatiRivenditore.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDatiAzienda
        '
        Me.lblDatiAzienda.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDatiAzienda.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.lblDatiAzienda.Location = New System.Drawing.Point(0, 36)
        Me.lblDatiAzienda.Name = "lblDatiAzienda"
        Me.lblDatiAzienda.Size = New System.Drawing.Size(240, 66)
        Me.lblDatiAzienda.Text = "RIVENDITORE"
        Me.lblDatiAzienda.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AnnullaBtn
        '
        Me.AnnullaBtn.AdaptImage = True
        Me.AnnullaBtn.BorderColor = System.Drawing.Color.Black
        Me.AnnullaBtn.Checked = False
        Me.AnnullaBtn.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.AnnullaBtn.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.AnnullaBtn.ImagePadding = 4
        Me.AnnullaBtn.Location = New System.Drawing.Point(0, 267)
        Me.AnnullaBtn.LowResImage = CType(resources.GetObject("AnnullaBtn.LowResImage"), System.Drawing.Image)
        Me.AnnullaBtn.Name = "AnnullaBtn"
        Me.AnnullaBtn.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.AnnullaBtn.PushedBorderColor = System.Drawing.Color.Red
        Me.AnnullaBtn.Size = New System.Drawing.Size(240, 53)
        Me.AnnullaBtn.TabIndex = 34
        Me.AnnullaBtn.ButtonText = "Chiudi"
        '
        'frmInfoLicenza
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.AnnullaBtn)
        Me.Controls.Add(Me.lblDatiRivenditore)
        Me.Controls.Add(Me.lblRivenditore)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblDatiAzienda)
        Me.Controls.Add(Me.lblAzienda)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmInfoLicenza"
        Me.Text = "Licenza"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAzienda As System.Windows.Forms.Label
    Friend WithEvents lblRivenditore As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblDatiRivenditore As System.Windows.Forms.Label
    Friend WithEvents lblDatiAzienda As System.Windows.Forms.Label
    Friend WithEvents AnnullaBtn As Due.CF.Components.Due_ImageButton
End Class
