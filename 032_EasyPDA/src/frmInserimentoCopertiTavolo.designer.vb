<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInserimentoCopertiTavolo
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form.
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInserimentoCopertiTavolo))
        Dim CelleCategorie1 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style
        Dim CelleMenuGiorno1 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style
        Dim CelleNeutro1 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style
        Me.cmdAnnulla = New Due.CF.Components.Due_ImageButton
        Me.txtVisoreBold = New System.Windows.Forms.TextBox
        Me.lstCoperti = New Due.CF.Components.Due_MobileGrid
        Me.cmdAggiungiCoperto = New Due.CF.Components.Due_ImageButton
        Me.txtCopertiInseriti = New System.Windows.Forms.TextBox
        Me.Meters1 = New Due.CF.Components.Due_StatusMeters
        Me.inputKeyb = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.Due_NumericKeyboard1 = New Due.CF.Components.Due_NumericKeyboard
        CType(Me.cmdAnnulla, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdAggiungiCoperto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.AdaptImage = True
        Me.cmdAnnulla.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAnnulla.BorderColor = System.Drawing.Color.Black
        Me.cmdAnnulla.ButtonText = "Chiudi"
        Me.cmdAnnulla.Checked = False
        Me.cmdAnnulla.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdAnnulla.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAnnulla.ImagePadding = 4
        Me.cmdAnnulla.Location = New System.Drawing.Point(122, 95)
        Me.cmdAnnulla.LowResImage = CType(resources.GetObject("cmdAnnulla.LowResImage"), System.Drawing.Image)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdAnnulla.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdAnnulla.Size = New System.Drawing.Size(116, 39)
        Me.cmdAnnulla.TabIndex = 10
        '
        'txtVisoreBold
        '
        Me.txtVisoreBold.BackColor = System.Drawing.SystemColors.Info
        Me.txtVisoreBold.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.txtVisoreBold.Location = New System.Drawing.Point(0, 64)
        Me.txtVisoreBold.MaxLength = 2
        Me.txtVisoreBold.Multiline = True
        Me.txtVisoreBold.Name = "txtVisoreBold"
        Me.txtVisoreBold.Size = New System.Drawing.Size(61, 28)
        Me.txtVisoreBold.TabIndex = 12
        Me.txtVisoreBold.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lstCoperti
        '
        Me.lstCoperti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstCoperti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstCoperti.Location = New System.Drawing.Point(0, 0)
        Me.lstCoperti.Name = "lstCoperti"
        Me.lstCoperti.Size = New System.Drawing.Size(238, 61)
        CelleCategorie1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        CelleCategorie1.Name = "CelleCategorie"
        CelleCategorie1.TextAlignment = Resco.Controls.SmartGrid.Alignment.MiddleLeft
        CelleMenuGiorno1.BackColor = System.Drawing.Color.PaleGreen
        CelleMenuGiorno1.ForeColor = System.Drawing.Color.Red
        CelleMenuGiorno1.Name = "CelleMenuGiorno"
        CelleMenuGiorno1.TextAlignment = Resco.Controls.SmartGrid.Alignment.MiddleLeft
        CelleNeutro1.Name = "CelleNeutro"
        Me.lstCoperti.Styles.Add(CelleCategorie1)
        Me.lstCoperti.Styles.Add(CelleMenuGiorno1)
        Me.lstCoperti.Styles.Add(CelleNeutro1)
        Me.lstCoperti.TabIndex = 14
        '
        'cmdAggiungiCoperto
        '
        Me.cmdAggiungiCoperto.AdaptImage = True
        Me.cmdAggiungiCoperto.BorderColor = System.Drawing.Color.Black
        Me.cmdAggiungiCoperto.ButtonText = "Aggiungi coperto"
        Me.cmdAggiungiCoperto.Checked = False
        Me.cmdAggiungiCoperto.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdAggiungiCoperto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAggiungiCoperto.ImagePadding = 4
        Me.cmdAggiungiCoperto.Location = New System.Drawing.Point(0, 95)
        Me.cmdAggiungiCoperto.LowResImage = CType(resources.GetObject("cmdAggiungiCoperto.LowResImage"), System.Drawing.Image)
        Me.cmdAggiungiCoperto.Name = "cmdAggiungiCoperto"
        Me.cmdAggiungiCoperto.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdAggiungiCoperto.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdAggiungiCoperto.Size = New System.Drawing.Size(118, 39)
        Me.cmdAggiungiCoperto.TabIndex = 16
        '
        'txtCopertiInseriti
        '
        Me.txtCopertiInseriti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCopertiInseriti.BackColor = System.Drawing.Color.White
        Me.txtCopertiInseriti.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.txtCopertiInseriti.Location = New System.Drawing.Point(67, 64)
        Me.txtCopertiInseriti.MaxLength = 2
        Me.txtCopertiInseriti.Multiline = True
        Me.txtCopertiInseriti.Name = "txtCopertiInseriti"
        Me.txtCopertiInseriti.ReadOnly = True
        Me.txtCopertiInseriti.Size = New System.Drawing.Size(171, 28)
        Me.txtCopertiInseriti.TabIndex = 17
        Me.txtCopertiInseriti.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Meters1
        '
        Me.Meters1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Meters1.ErrorLevel = 5
        Me.Meters1.Location = New System.Drawing.Point(0, 277)
        Me.Meters1.Name = "Meters1"
        Me.Meters1.Size = New System.Drawing.Size(238, 18)
        Me.Meters1.TabIndex = 15
        Me.Meters1.WarningLevel = 3
        '
        'Due_NumericKeyboard1
        '
        Me.Due_NumericKeyboard1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Due_NumericKeyboard1.Location = New System.Drawing.Point(5, 141)
        Me.Due_NumericKeyboard1.Name = "Due_NumericKeyboard1"
        Me.Due_NumericKeyboard1.Size = New System.Drawing.Size(232, 136)
        Me.Due_NumericKeyboard1.TabIndex = 18
        '
        'frmInserimentoCopertiTavolo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.Due_NumericKeyboard1)
        Me.Controls.Add(Me.txtVisoreBold)
        Me.Controls.Add(Me.txtCopertiInseriti)
        Me.Controls.Add(Me.cmdAggiungiCoperto)
        Me.Controls.Add(Me.Meters1)
        Me.Controls.Add(Me.lstCoperti)
        Me.Controls.Add(Me.cmdAnnulla)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmInserimentoCopertiTavolo"
        Me.Text = "Inserimento Coperti"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.cmdAnnulla, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdAggiungiCoperto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdAnnulla As Due.CF.Components.Due_ImageButton
    Friend WithEvents txtVisoreBold As System.Windows.Forms.TextBox
    Friend WithEvents Meters1 As Due.CF.Components.Due_StatusMeters
    Friend WithEvents cmdAggiungiCoperto As Due.CF.Components.Due_ImageButton
    Friend WithEvents txtCopertiInseriti As System.Windows.Forms.TextBox
    Private WithEvents lstCoperti As Due.CF.Components.Due_MobileGrid
    Friend WithEvents inputKeyb As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Due_NumericKeyboard1 As Due.CF.Components.Due_NumericKeyboard
End Class
