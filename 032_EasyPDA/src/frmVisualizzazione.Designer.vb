<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVisualizzazione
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
    'Può essere modificato tramite Progettazione Windows Form.  
    'Non modificarlo con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVisualizzazione))
        Dim s1 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style()
        Dim s2 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style()
        Dim style3 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style()
        Me.grdDettaglio = New Due.CF.Components.Due_MobileGrid()
        Me.cmdOk = New Due.CF.Components.Due_ImageButton()
        Me.cmdRaggruppaCategoria = New Due.CF.Components.Due_ImageButton()
        Me.cmdRaggruppaTurno = New Due.CF.Components.Due_ImageButton()
        Me.cmdVistaNormale = New Due.CF.Components.Due_ImageButton()
        Me.cmdCancel = New Due.CF.Components.Due_ImageButton()
        Me.UpperPNL = New System.Windows.Forms.Panel()
        Me.LowerPNL = New System.Windows.Forms.Panel()
        CType(Me.cmdOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRaggruppaCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRaggruppaTurno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdVistaNormale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UpperPNL.SuspendLayout()
        Me.LowerPNL.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdDettaglio
        '
        Me.grdDettaglio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grdDettaglio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDettaglio.FullRowSelect = True
        Me.grdDettaglio.HeaderForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.grdDettaglio.HeaderVistaStyle = True
        Me.grdDettaglio.Location = New System.Drawing.Point(0, 40)
        Me.grdDettaglio.Name = "grdDettaglio"
        Me.grdDettaglio.Size = New System.Drawing.Size(638, 361)
        s1.BackColor = System.Drawing.Color.Red
        s1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        s1.ForeColor = System.Drawing.Color.White
        s1.Name = "CategoriaStyle"
        s2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        s2.Name = "RigaVariazioneStyle"
        style3.BackColor = System.Drawing.Color.LightGray
        style3.Name = "RigaNonStampabileStyle"
        Me.grdDettaglio.Styles.Add(s1)
        Me.grdDettaglio.Styles.Add(s2)
        Me.grdDettaglio.Styles.Add(style3)
        Me.grdDettaglio.TabIndex = 1
        '
        'cmdOk
        '
        Me.cmdOk.AdaptImage = True
        Me.cmdOk.BorderColor = System.Drawing.Color.Black
        Me.cmdOk.ButtonText = "Conferma"
        Me.cmdOk.Checked = False
        Me.cmdOk.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdOk.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdOk.HighResImage = CType(resources.GetObject("cmdOk.HighResImage"), System.Drawing.Image)
        Me.cmdOk.ImagePadding = 4
        Me.cmdOk.Location = New System.Drawing.Point(0, 3)
        Me.cmdOk.LowResImage = CType(resources.GetObject("cmdOk.LowResImage"), System.Drawing.Image)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdOk.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdOk.Size = New System.Drawing.Size(119, 49)
        Me.cmdOk.TabIndex = 4
        '
        'cmdRaggruppaCategoria
        '
        Me.cmdRaggruppaCategoria.AdaptImage = False
        Me.cmdRaggruppaCategoria.BorderColor = System.Drawing.Color.Black
        Me.cmdRaggruppaCategoria.ButtonText = "Categoria"
        Me.cmdRaggruppaCategoria.Checked = False
        Me.cmdRaggruppaCategoria.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdRaggruppaCategoria.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdRaggruppaCategoria.ImagePadding = 4
        Me.cmdRaggruppaCategoria.Location = New System.Drawing.Point(80, 0)
        Me.cmdRaggruppaCategoria.Name = "cmdRaggruppaCategoria"
        Me.cmdRaggruppaCategoria.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdRaggruppaCategoria.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdRaggruppaCategoria.Size = New System.Drawing.Size(80, 38)
        Me.cmdRaggruppaCategoria.TabIndex = 5
        '
        'cmdRaggruppaTurno
        '
        Me.cmdRaggruppaTurno.AdaptImage = False
        Me.cmdRaggruppaTurno.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRaggruppaTurno.BorderColor = System.Drawing.Color.Black
        Me.cmdRaggruppaTurno.ButtonText = "Turno"
        Me.cmdRaggruppaTurno.Checked = False
        Me.cmdRaggruppaTurno.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdRaggruppaTurno.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdRaggruppaTurno.ImagePadding = 4
        Me.cmdRaggruppaTurno.Location = New System.Drawing.Point(161, 0)
        Me.cmdRaggruppaTurno.Name = "cmdRaggruppaTurno"
        Me.cmdRaggruppaTurno.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdRaggruppaTurno.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdRaggruppaTurno.Size = New System.Drawing.Size(476, 38)
        Me.cmdRaggruppaTurno.TabIndex = 6
        '
        'cmdVistaNormale
        '
        Me.cmdVistaNormale.AdaptImage = False
        Me.cmdVistaNormale.BorderColor = System.Drawing.Color.Black
        Me.cmdVistaNormale.ButtonText = "Lista"
        Me.cmdVistaNormale.Checked = False
        Me.cmdVistaNormale.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdVistaNormale.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmdVistaNormale.ImagePadding = 4
        Me.cmdVistaNormale.Location = New System.Drawing.Point(0, 0)
        Me.cmdVistaNormale.Name = "cmdVistaNormale"
        Me.cmdVistaNormale.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdVistaNormale.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdVistaNormale.Size = New System.Drawing.Size(79, 38)
        Me.cmdVistaNormale.TabIndex = 7
        '
        'cmdCancel
        '
        Me.cmdCancel.AdaptImage = True
        Me.cmdCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BorderColor = System.Drawing.Color.Black
        Me.cmdCancel.ButtonText = "Annulla"
        Me.cmdCancel.Checked = False
        Me.cmdCancel.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdCancel.ImagePadding = 4
        Me.cmdCancel.Location = New System.Drawing.Point(120, 3)
        Me.cmdCancel.LowResImage = CType(resources.GetObject("cmdCancel.LowResImage"), System.Drawing.Image)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdCancel.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdCancel.Size = New System.Drawing.Size(517, 49)
        Me.cmdCancel.TabIndex = 8
        '
        'UpperPNL
        '
        Me.UpperPNL.Controls.Add(Me.cmdVistaNormale)
        Me.UpperPNL.Controls.Add(Me.cmdRaggruppaTurno)
        Me.UpperPNL.Controls.Add(Me.cmdRaggruppaCategoria)
        Me.UpperPNL.Dock = System.Windows.Forms.DockStyle.Top
        Me.UpperPNL.Location = New System.Drawing.Point(0, 0)
        Me.UpperPNL.Name = "UpperPNL"
        Me.UpperPNL.Size = New System.Drawing.Size(638, 40)
        '
        'LowerPNL
        '
        Me.LowerPNL.Controls.Add(Me.cmdOk)
        Me.LowerPNL.Controls.Add(Me.cmdCancel)
        Me.LowerPNL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LowerPNL.Location = New System.Drawing.Point(0, 401)
        Me.LowerPNL.Name = "LowerPNL"
        Me.LowerPNL.Size = New System.Drawing.Size(638, 54)
        '
        'frmVisualizzazione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.grdDettaglio)
        Me.Controls.Add(Me.LowerPNL)
        Me.Controls.Add(Me.UpperPNL)
        Me.MinimizeBox = False
        Me.Name = "frmVisualizzazione"
        Me.Text = "Riepilogo"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.cmdOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdRaggruppaCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdRaggruppaTurno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdVistaNormale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UpperPNL.ResumeLayout(False)
        Me.LowerPNL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOk As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdRaggruppaCategoria As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdRaggruppaTurno As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdVistaNormale As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdCancel As Due.CF.Components.Due_ImageButton
    Private WithEvents grdDettaglio As Due.CF.Components.Due_MobileGrid
    Friend WithEvents UpperPNL As System.Windows.Forms.Panel
    Friend WithEvents LowerPNL As System.Windows.Forms.Panel
End Class
