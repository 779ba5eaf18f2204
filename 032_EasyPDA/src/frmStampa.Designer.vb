<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStampa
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStampa))
        Me.lbl1 = New System.Windows.Forms.Label
        Me.lbl2 = New System.Windows.Forms.Label
        Me.lbl3 = New System.Windows.Forms.Label
        Me.lbl4 = New System.Windows.Forms.Label
        Me.lbl5 = New System.Windows.Forms.Label
        Me.lbl6 = New System.Windows.Forms.Label
        Me.lbl7 = New System.Windows.Forms.Label
        Me.lbl8 = New System.Windows.Forms.Label
        Me.lbl9 = New System.Windows.Forms.Label
        Me.lbl10 = New System.Windows.Forms.Label
        Me.prt1 = New System.Windows.Forms.ComboBox
        Me.prt2 = New System.Windows.Forms.ComboBox
        Me.prt3 = New System.Windows.Forms.ComboBox
        Me.prt4 = New System.Windows.Forms.ComboBox
        Me.prt5 = New System.Windows.Forms.ComboBox
        Me.prt6 = New System.Windows.Forms.ComboBox
        Me.prt7 = New System.Windows.Forms.ComboBox
        Me.prt8 = New System.Windows.Forms.ComboBox
        Me.prt9 = New System.Windows.Forms.ComboBox
        Me.prt10 = New System.Windows.Forms.ComboBox
        Me.chk1 = New System.Windows.Forms.CheckBox
        Me.chk2 = New System.Windows.Forms.CheckBox
        Me.chk3 = New System.Windows.Forms.CheckBox
        Me.chk4 = New System.Windows.Forms.CheckBox
        Me.chk5 = New System.Windows.Forms.CheckBox
        Me.chk6 = New System.Windows.Forms.CheckBox
        Me.chk7 = New System.Windows.Forms.CheckBox
        Me.chk8 = New System.Windows.Forms.CheckBox
        Me.chk9 = New System.Windows.Forms.CheckBox
        Me.chk10 = New System.Windows.Forms.CheckBox
        Me.chkCompleta = New System.Windows.Forms.CheckBox
        Me.TimerPrint = New System.Windows.Forms.Timer
        Me.TimerTest = New System.Windows.Forms.Timer
        Me.cmdStampaDiff = New Due.CF.Components.Due_ImageButton
        Me.cmdEsci = New Due.CF.Components.Due_ImageButton
        CType(Me.cmdStampaDiff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdEsci, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.Location = New System.Drawing.Point(3, 12)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(83, 14)
        Me.lbl1.Text = "Label1"
        Me.lbl1.Visible = False
        '
        'lbl2
        '
        Me.lbl2.Location = New System.Drawing.Point(3, 35)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(83, 14)
        Me.lbl2.Text = "Label1"
        Me.lbl2.Visible = False
        '
        'lbl3
        '
        Me.lbl3.Location = New System.Drawing.Point(3, 58)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(83, 14)
        Me.lbl3.Text = "Label1"
        Me.lbl3.Visible = False
        '
        'lbl4
        '
        Me.lbl4.Location = New System.Drawing.Point(3, 81)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(83, 14)
        Me.lbl4.Text = "Label1"
        Me.lbl4.Visible = False
        '
        'lbl5
        '
        Me.lbl5.Location = New System.Drawing.Point(3, 104)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(83, 14)
        Me.lbl5.Text = "Label1"
        Me.lbl5.Visible = False
        '
        'lbl6
        '
        Me.lbl6.Location = New System.Drawing.Point(3, 127)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(83, 14)
        Me.lbl6.Text = "Label1"
        Me.lbl6.Visible = False
        '
        'lbl7
        '
        Me.lbl7.Location = New System.Drawing.Point(3, 150)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(83, 14)
        Me.lbl7.Text = "Label1"
        Me.lbl7.Visible = False
        '
        'lbl8
        '
        Me.lbl8.Location = New System.Drawing.Point(3, 172)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(83, 14)
        Me.lbl8.Text = "Label1"
        Me.lbl8.Visible = False
        '
        'lbl9
        '
        Me.lbl9.Location = New System.Drawing.Point(3, 196)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.Size = New System.Drawing.Size(83, 14)
        Me.lbl9.Text = "Label1"
        Me.lbl9.Visible = False
        '
        'lbl10
        '
        Me.lbl10.Location = New System.Drawing.Point(3, 219)
        Me.lbl10.Name = "lbl10"
        Me.lbl10.Size = New System.Drawing.Size(83, 14)
        Me.lbl10.Text = "Label1"
        Me.lbl10.Visible = False
        '
        'prt1
        '
        Me.prt1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt1.Location = New System.Drawing.Point(86, 9)
        Me.prt1.Name = "prt1"
        Me.prt1.Size = New System.Drawing.Size(126, 23)
        Me.prt1.TabIndex = 19
        Me.prt1.Visible = False
        '
        'prt2
        '
        Me.prt2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt2.Location = New System.Drawing.Point(86, 32)
        Me.prt2.Name = "prt2"
        Me.prt2.Size = New System.Drawing.Size(126, 23)
        Me.prt2.TabIndex = 20
        Me.prt2.Visible = False
        '
        'prt3
        '
        Me.prt3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt3.Location = New System.Drawing.Point(86, 55)
        Me.prt3.Name = "prt3"
        Me.prt3.Size = New System.Drawing.Size(126, 23)
        Me.prt3.TabIndex = 21
        Me.prt3.Visible = False
        '
        'prt4
        '
        Me.prt4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt4.Location = New System.Drawing.Point(86, 78)
        Me.prt4.Name = "prt4"
        Me.prt4.Size = New System.Drawing.Size(126, 23)
        Me.prt4.TabIndex = 22
        Me.prt4.Visible = False
        '
        'prt5
        '
        Me.prt5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt5.Location = New System.Drawing.Point(86, 101)
        Me.prt5.Name = "prt5"
        Me.prt5.Size = New System.Drawing.Size(126, 23)
        Me.prt5.TabIndex = 23
        Me.prt5.Visible = False
        '
        'prt6
        '
        Me.prt6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt6.Location = New System.Drawing.Point(86, 124)
        Me.prt6.Name = "prt6"
        Me.prt6.Size = New System.Drawing.Size(126, 23)
        Me.prt6.TabIndex = 24
        Me.prt6.Visible = False
        '
        'prt7
        '
        Me.prt7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt7.Location = New System.Drawing.Point(86, 147)
        Me.prt7.Name = "prt7"
        Me.prt7.Size = New System.Drawing.Size(126, 23)
        Me.prt7.TabIndex = 25
        Me.prt7.Visible = False
        '
        'prt8
        '
        Me.prt8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt8.Location = New System.Drawing.Point(86, 170)
        Me.prt8.Name = "prt8"
        Me.prt8.Size = New System.Drawing.Size(126, 23)
        Me.prt8.TabIndex = 26
        Me.prt8.Visible = False
        '
        'prt9
        '
        Me.prt9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt9.Location = New System.Drawing.Point(86, 193)
        Me.prt9.Name = "prt9"
        Me.prt9.Size = New System.Drawing.Size(126, 23)
        Me.prt9.TabIndex = 27
        Me.prt9.Visible = False
        '
        'prt10
        '
        Me.prt10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prt10.Location = New System.Drawing.Point(86, 216)
        Me.prt10.Name = "prt10"
        Me.prt10.Size = New System.Drawing.Size(126, 23)
        Me.prt10.TabIndex = 28
        Me.prt10.Visible = False
        '
        'chk1
        '
        Me.chk1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk1.Location = New System.Drawing.Point(212, 13)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(20, 17)
        Me.chk1.TabIndex = 29
        Me.chk1.Text = "CheckBox1"
        Me.chk1.Visible = False
        '
        'chk2
        '
        Me.chk2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk2.Location = New System.Drawing.Point(212, 37)
        Me.chk2.Name = "chk2"
        Me.chk2.Size = New System.Drawing.Size(20, 17)
        Me.chk2.TabIndex = 30
        Me.chk2.Text = "CheckBox1"
        Me.chk2.Visible = False
        '
        'chk3
        '
        Me.chk3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk3.Location = New System.Drawing.Point(212, 60)
        Me.chk3.Name = "chk3"
        Me.chk3.Size = New System.Drawing.Size(20, 17)
        Me.chk3.TabIndex = 31
        Me.chk3.Text = "CheckBox1"
        Me.chk3.Visible = False
        '
        'chk4
        '
        Me.chk4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk4.Location = New System.Drawing.Point(212, 83)
        Me.chk4.Name = "chk4"
        Me.chk4.Size = New System.Drawing.Size(20, 17)
        Me.chk4.TabIndex = 32
        Me.chk4.Text = "CheckBox1"
        Me.chk4.Visible = False
        '
        'chk5
        '
        Me.chk5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk5.Location = New System.Drawing.Point(212, 106)
        Me.chk5.Name = "chk5"
        Me.chk5.Size = New System.Drawing.Size(20, 17)
        Me.chk5.TabIndex = 33
        Me.chk5.Text = "CheckBox1"
        Me.chk5.Visible = False
        '
        'chk6
        '
        Me.chk6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk6.Location = New System.Drawing.Point(212, 129)
        Me.chk6.Name = "chk6"
        Me.chk6.Size = New System.Drawing.Size(20, 17)
        Me.chk6.TabIndex = 34
        Me.chk6.Text = "CheckBox1"
        Me.chk6.Visible = False
        '
        'chk7
        '
        Me.chk7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk7.Location = New System.Drawing.Point(212, 152)
        Me.chk7.Name = "chk7"
        Me.chk7.Size = New System.Drawing.Size(20, 17)
        Me.chk7.TabIndex = 35
        Me.chk7.Text = "CheckBox1"
        Me.chk7.Visible = False
        '
        'chk8
        '
        Me.chk8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk8.Location = New System.Drawing.Point(212, 175)
        Me.chk8.Name = "chk8"
        Me.chk8.Size = New System.Drawing.Size(20, 17)
        Me.chk8.TabIndex = 36
        Me.chk8.Text = "CheckBox1"
        Me.chk8.Visible = False
        '
        'chk9
        '
        Me.chk9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk9.Location = New System.Drawing.Point(212, 198)
        Me.chk9.Name = "chk9"
        Me.chk9.Size = New System.Drawing.Size(20, 17)
        Me.chk9.TabIndex = 37
        Me.chk9.Text = "CheckBox1"
        Me.chk9.Visible = False
        '
        'chk10
        '
        Me.chk10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk10.Location = New System.Drawing.Point(212, 221)
        Me.chk10.Name = "chk10"
        Me.chk10.Size = New System.Drawing.Size(20, 17)
        Me.chk10.TabIndex = 38
        Me.chk10.Text = "CheckBox1"
        Me.chk10.Visible = False
        '
        'chkCompleta
        '
        Me.chkCompleta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkCompleta.Location = New System.Drawing.Point(1, 263)
        Me.chkCompleta.Name = "chkCompleta"
        Me.chkCompleta.Size = New System.Drawing.Size(78, 30)
        Me.chkCompleta.TabIndex = 39
        Me.chkCompleta.Text = "Ristampa"
        '
        'TimerPrint
        '
        '
        'TimerTest
        '
        '
        'cmdStampaDiff
        '
        Me.cmdStampaDiff.AdaptImage = True
        Me.cmdStampaDiff.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStampaDiff.BorderColor = System.Drawing.Color.Black
        Me.cmdStampaDiff.Checked = False
        Me.cmdStampaDiff.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdStampaDiff.ImagePadding = 2
        Me.cmdStampaDiff.Location = New System.Drawing.Point(82, 259)
        Me.cmdStampaDiff.LowResImage = CType(resources.GetObject("cmdStampaDiff.LowResImage"), System.Drawing.Image)
        Me.cmdStampaDiff.Name = "cmdStampaDiff"
        Me.cmdStampaDiff.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdStampaDiff.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdStampaDiff.Size = New System.Drawing.Size(76, 36)
        Me.cmdStampaDiff.TabIndex = 52
        Me.cmdStampaDiff.ButtonText = "Stampa"
        '
        'cmdEsci
        '
        Me.cmdEsci.AdaptImage = True
        Me.cmdEsci.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEsci.BorderColor = System.Drawing.Color.Black
        Me.cmdEsci.Checked = False
        Me.cmdEsci.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdEsci.ImagePadding = 2
        Me.cmdEsci.Location = New System.Drawing.Point(160, 259)
        Me.cmdEsci.LowResImage = CType(resources.GetObject("cmdEsci.LowResImage"), System.Drawing.Image)
        Me.cmdEsci.Name = "cmdEsci"
        Me.cmdEsci.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdEsci.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdEsci.Size = New System.Drawing.Size(78, 36)
        Me.cmdEsci.TabIndex = 53
        Me.cmdEsci.ButtonText = "Esci"
        '
        'frmStampa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdEsci)
        Me.Controls.Add(Me.cmdStampaDiff)
        Me.Controls.Add(Me.chkCompleta)
        Me.Controls.Add(Me.chk10)
        Me.Controls.Add(Me.chk9)
        Me.Controls.Add(Me.chk8)
        Me.Controls.Add(Me.chk7)
        Me.Controls.Add(Me.chk6)
        Me.Controls.Add(Me.chk5)
        Me.Controls.Add(Me.chk4)
        Me.Controls.Add(Me.chk3)
        Me.Controls.Add(Me.chk2)
        Me.Controls.Add(Me.chk1)
        Me.Controls.Add(Me.prt10)
        Me.Controls.Add(Me.prt9)
        Me.Controls.Add(Me.prt8)
        Me.Controls.Add(Me.prt7)
        Me.Controls.Add(Me.prt6)
        Me.Controls.Add(Me.prt5)
        Me.Controls.Add(Me.prt4)
        Me.Controls.Add(Me.prt3)
        Me.Controls.Add(Me.prt2)
        Me.Controls.Add(Me.prt1)
        Me.Controls.Add(Me.lbl10)
        Me.Controls.Add(Me.lbl9)
        Me.Controls.Add(Me.lbl8)
        Me.Controls.Add(Me.lbl7)
        Me.Controls.Add(Me.lbl6)
        Me.Controls.Add(Me.lbl5)
        Me.Controls.Add(Me.lbl4)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.lbl1)
        Me.MinimizeBox = False
        Me.Name = "frmStampa"
        Me.Text = "Stampa personalizzata"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.cmdStampaDiff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdEsci, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lbl4 As System.Windows.Forms.Label
    Friend WithEvents lbl5 As System.Windows.Forms.Label
    Friend WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents lbl7 As System.Windows.Forms.Label
    Friend WithEvents lbl8 As System.Windows.Forms.Label
    Friend WithEvents lbl9 As System.Windows.Forms.Label
    Friend WithEvents lbl10 As System.Windows.Forms.Label
    Friend WithEvents prt1 As System.Windows.Forms.ComboBox
    Friend WithEvents prt2 As System.Windows.Forms.ComboBox
    Friend WithEvents prt3 As System.Windows.Forms.ComboBox
    Friend WithEvents prt4 As System.Windows.Forms.ComboBox
    Friend WithEvents prt5 As System.Windows.Forms.ComboBox
    Friend WithEvents prt6 As System.Windows.Forms.ComboBox
    Friend WithEvents prt7 As System.Windows.Forms.ComboBox
    Friend WithEvents prt8 As System.Windows.Forms.ComboBox
    Friend WithEvents prt9 As System.Windows.Forms.ComboBox
    Friend WithEvents prt10 As System.Windows.Forms.ComboBox
    Friend WithEvents chk1 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2 As System.Windows.Forms.CheckBox
    Friend WithEvents chk3 As System.Windows.Forms.CheckBox
    Friend WithEvents chk4 As System.Windows.Forms.CheckBox
    Friend WithEvents chk5 As System.Windows.Forms.CheckBox
    Friend WithEvents chk6 As System.Windows.Forms.CheckBox
    Friend WithEvents chk7 As System.Windows.Forms.CheckBox
    Friend WithEvents chk8 As System.Windows.Forms.CheckBox
    Friend WithEvents chk9 As System.Windows.Forms.CheckBox
    Friend WithEvents chk10 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompleta As System.Windows.Forms.CheckBox
    Friend WithEvents TimerPrint As System.Windows.Forms.Timer
    Friend WithEvents TimerTest As System.Windows.Forms.Timer
    Friend WithEvents cmdStampaDiff As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdEsci As Due.CF.Components.Due_ImageButton
End Class
