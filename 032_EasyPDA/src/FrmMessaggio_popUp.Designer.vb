<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMessaggio_popUp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMessaggio_popUp))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMittente = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtTesto = New System.Windows.Forms.TextBox
        Me.cmdElimina = New Due.CF.Components.Due_ImageButton
        Me.cmdRispondi = New Due.CF.Components.Due_ImageButton
        Me.cmdChiudi = New Due.CF.Components.Due_ImageButton
        Me.cmdSuccessivo = New Due.CF.Components.Due_ImageButton
        Me.cmdPrecedente = New Due.CF.Components.Due_ImageButton
        CType(Me.cmdElimina, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRispondi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdChiudi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSuccessivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPrecedente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 23)
        Me.Label1.Text = "Nuovo messaggio"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(0, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 23)
        Me.Label2.Text = "Mittente"
        '
        'txtMittente
        '
        Me.txtMittente.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtMittente.Location = New System.Drawing.Point(0, 46)
        Me.txtMittente.Name = "txtMittente"
        Me.txtMittente.ReadOnly = True
        Me.txtMittente.Size = New System.Drawing.Size(240, 21)
        Me.txtMittente.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(0, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 23)
        Me.Label3.Text = "Messaggio"
        '
        'txtTesto
        '
        Me.txtTesto.AcceptsReturn = True
        Me.txtTesto.AcceptsTab = True
        Me.txtTesto.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtTesto.Location = New System.Drawing.Point(0, 90)
        Me.txtTesto.Multiline = True
        Me.txtTesto.Name = "txtTesto"
        Me.txtTesto.ReadOnly = True
        Me.txtTesto.Size = New System.Drawing.Size(240, 123)
        Me.txtTesto.TabIndex = 6
        '
        'cmdElimina
        '
        Me.cmdElimina.AdaptImage = True
        Me.cmdElimina.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdElimina.Checked = False
        Me.cmdElimina.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdElimina.HighResImage = Nothing
        Me.cmdElimina.ImagePadding = 2
        Me.cmdElimina.Location = New System.Drawing.Point(60, 216)
        Me.cmdElimina.LowResImage = CType(resources.GetObject("cmdElimina.LowResImage"), System.Drawing.Image)
        Me.cmdElimina.Name = "cmdElimina"
        Me.cmdElimina.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdElimina.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdElimina.Size = New System.Drawing.Size(59, 40)
        Me.cmdElimina.TabIndex = 15
        Me.cmdElimina.ButtonText = "Elimina"
        '
        'cmdRispondi
        '
        Me.cmdRispondi.AdaptImage = True
        Me.cmdRispondi.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdRispondi.Checked = False
        Me.cmdRispondi.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdRispondi.HighResImage = Nothing
        Me.cmdRispondi.ImagePadding = 2
        Me.cmdRispondi.Location = New System.Drawing.Point(0, 216)
        Me.cmdRispondi.LowResImage = CType(resources.GetObject("cmdRispondi.LowResImage"), System.Drawing.Image)
        Me.cmdRispondi.Name = "cmdRispondi"
        Me.cmdRispondi.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdRispondi.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdRispondi.Size = New System.Drawing.Size(59, 40)
        Me.cmdRispondi.TabIndex = 16
        Me.cmdRispondi.ButtonText = "Rispondi"
        '
        'cmdChiudi
        '
        Me.cmdChiudi.AdaptImage = True
        Me.cmdChiudi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdChiudi.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdChiudi.Checked = False
        Me.cmdChiudi.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdChiudi.HighResImage = Nothing
        Me.cmdChiudi.ImagePadding = 4
        Me.cmdChiudi.Location = New System.Drawing.Point(0, 259)
        Me.cmdChiudi.LowResImage = CType(resources.GetObject("cmdChiudi.LowResImage"), System.Drawing.Image)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdChiudi.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdChiudi.Size = New System.Drawing.Size(240, 71)
        Me.cmdChiudi.TabIndex = 17
        Me.cmdChiudi.ButtonText = "Chiudi"
        '
        'cmdSuccessivo
        '
        Me.cmdSuccessivo.AdaptImage = True
        Me.cmdSuccessivo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSuccessivo.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdSuccessivo.Checked = False
        Me.cmdSuccessivo.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdSuccessivo.HighResImage = Nothing
        Me.cmdSuccessivo.ImagePadding = 2
        Me.cmdSuccessivo.Location = New System.Drawing.Point(181, 216)
        Me.cmdSuccessivo.LowResImage = CType(resources.GetObject("cmdSuccessivo.LowResImage"), System.Drawing.Image)
        Me.cmdSuccessivo.Name = "cmdSuccessivo"
        Me.cmdSuccessivo.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdSuccessivo.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdSuccessivo.Size = New System.Drawing.Size(59, 40)
        Me.cmdSuccessivo.TabIndex = 18
        Me.cmdSuccessivo.ButtonText = "Succ."
        '
        'cmdPrecedente
        '
        Me.cmdPrecedente.AdaptImage = True
        Me.cmdPrecedente.BorderColor = System.Drawing.Color.DarkGray
        Me.cmdPrecedente.Checked = False
        Me.cmdPrecedente.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdPrecedente.HighResImage = Nothing
        Me.cmdPrecedente.ImagePadding = 2
        Me.cmdPrecedente.Location = New System.Drawing.Point(120, 216)
        Me.cmdPrecedente.LowResImage = CType(resources.GetObject("cmdPrecedente.LowResImage"), System.Drawing.Image)
        Me.cmdPrecedente.Name = "cmdPrecedente"
        Me.cmdPrecedente.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdPrecedente.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdPrecedente.Size = New System.Drawing.Size(60, 40)
        Me.cmdPrecedente.TabIndex = 19
        Me.cmdPrecedente.ButtonText = "Prec."
        '
        'FrmMessaggio_popUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 333)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdPrecedente)
        Me.Controls.Add(Me.cmdSuccessivo)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.cmdRispondi)
        Me.Controls.Add(Me.cmdElimina)
        Me.Controls.Add(Me.txtTesto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMittente)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "FrmMessaggio_popUp"
        Me.Text = "FrmMessaggio_popUp"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.cmdElimina, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdRispondi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdChiudi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSuccessivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPrecedente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMittente As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTesto As System.Windows.Forms.TextBox
    Friend WithEvents cmdElimina As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdRispondi As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdChiudi As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdSuccessivo As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdPrecedente As Due.CF.Components.Due_ImageButton
End Class
