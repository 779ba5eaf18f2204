<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGestioneMessaggi
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata mediante Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGestioneMessaggi))
        Me.Label1 = New System.Windows.Forms.Label
        Me.comboMessaggi = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.cmdSalva = New Due.CF.Components.Due_ImageButton
        Me.cmdClear = New Due.CF.Components.Due_ImageButton
        Me.txtMessaggio = New System.Windows.Forms.TextBox
        Me.AnnullaBtn = New Due.CF.Components.Due_ImageButton
        Me.Meters1 = New Due.CF.Components.Due_StatusMeters
        CType(Me.cmdSalva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdClear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 18)
        Me.Label1.Text = "Messaggi predefiniti"
        '
        'comboMessaggi
        '
        Me.comboMessaggi.Dock = System.Windows.Forms.DockStyle.Top
        Me.comboMessaggi.Location = New System.Drawing.Point(0, 18)
        Me.comboMessaggi.Name = "comboMessaggi"
        Me.comboMessaggi.Size = New System.Drawing.Size(240, 22)
        Me.comboMessaggi.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 18)
        Me.Label2.Text = "Testo del messaggio"
        '
        'cmdSalva
        '
        Me.cmdSalva.AdaptImage = True
        Me.cmdSalva.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSalva.BorderColor = System.Drawing.Color.Black
        Me.cmdSalva.Checked = False
        Me.cmdSalva.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdSalva.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSalva.HighResImage = CType(resources.GetObject("cmdSalva.HighResImage"), System.Drawing.Image)
        Me.cmdSalva.ImagePadding = 4
        Me.cmdSalva.Location = New System.Drawing.Point(80, 241)
        Me.cmdSalva.LowResImage = Nothing
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdSalva.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdSalva.Size = New System.Drawing.Size(80, 53)
        Me.cmdSalva.TabIndex = 30
        Me.cmdSalva.ButtonText = "Salva"
        '
        'cmdClear
        '
        Me.cmdClear.AdaptImage = True
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.BorderColor = System.Drawing.Color.Black
        Me.cmdClear.Checked = False
        Me.cmdClear.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.cmdClear.HighResImage = CType(resources.GetObject("cmdClear.HighResImage"), System.Drawing.Image)
        Me.cmdClear.ImagePadding = 4
        Me.cmdClear.Location = New System.Drawing.Point(0, 241)
        Me.cmdClear.LowResImage = CType(resources.GetObject("cmdClear.LowResImage"), System.Drawing.Image)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdClear.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdClear.Size = New System.Drawing.Size(79, 53)
        Me.cmdClear.TabIndex = 29
        Me.cmdClear.ButtonText = "Pulisci"
        '
        'txtMessaggio
        '
        Me.txtMessaggio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessaggio.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.txtMessaggio.Location = New System.Drawing.Point(0, 60)
        Me.txtMessaggio.MaxLength = 150
        Me.txtMessaggio.Multiline = True
        Me.txtMessaggio.Name = "txtMessaggio"
        Me.txtMessaggio.Size = New System.Drawing.Size(240, 177)
        Me.txtMessaggio.TabIndex = 28
        '
        'AnnullaBtn
        '
        Me.AnnullaBtn.AdaptImage = True
        Me.AnnullaBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AnnullaBtn.BorderColor = System.Drawing.Color.Black
        Me.AnnullaBtn.Checked = False
        Me.AnnullaBtn.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.AnnullaBtn.HighResImage = Nothing
        Me.AnnullaBtn.ImagePadding = 4
        Me.AnnullaBtn.Location = New System.Drawing.Point(161, 241)
        Me.AnnullaBtn.LowResImage = CType(resources.GetObject("AnnullaBtn.LowResImage"), System.Drawing.Image)
        Me.AnnullaBtn.Name = "AnnullaBtn"
        Me.AnnullaBtn.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.AnnullaBtn.PushedBorderColor = System.Drawing.Color.Red
        Me.AnnullaBtn.Size = New System.Drawing.Size(79, 53)
        Me.AnnullaBtn.TabIndex = 33
        Me.AnnullaBtn.ButtonText = "Annulla"
        '
        'Meters1
        '
        Me.Meters1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Meters1.ErrorLevel = 5
        Me.Meters1.Location = New System.Drawing.Point(0, 302)
        Me.Meters1.Name = "Meters1"
        Me.Meters1.Size = New System.Drawing.Size(240, 18)
        Me.Meters1.TabIndex = 34
        Me.Meters1.WarningLevel = 3
        '
        'frmGestioneMessaggi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.Meters1)
        Me.Controls.Add(Me.AnnullaBtn)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.txtMessaggio)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.comboMessaggi)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmGestioneMessaggi"
        Me.Text = "Impostazioni messaggi"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.cmdSalva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdClear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents comboMessaggi As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdSalva As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdClear As Due.CF.Components.Due_ImageButton
    Friend WithEvents txtMessaggio As System.Windows.Forms.TextBox
    Friend WithEvents AnnullaBtn As Due.CF.Components.Due_ImageButton
    Friend WithEvents Meters1 As Due.CF.Components.Due_StatusMeters
End Class
