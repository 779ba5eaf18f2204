<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModifica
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModifica))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDescrizione = New System.Windows.Forms.TextBox
        Me.txtSecondaDescrizione = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.comboTurno = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtQta = New System.Windows.Forms.TextBox
        Me.txtPrezzo = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboIva = New System.Windows.Forms.ComboBox
        Me.chkRigaNonStampabile = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New OpenNETCF.Windows.Forms.GroupBox
        Me.lblTotale = New System.Windows.Forms.TextBox
        Me.lblIva = New System.Windows.Forms.TextBox
        Me.lblImponibile = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.ConfermaBtn = New Due.CF.Components.Due_ImageButton
        Me.AnnullaBtn = New Due.CF.Components.Due_ImageButton
        Me.GroupBox1.SuspendLayout()
        CType(Me.ConfermaBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 17)
        Me.Label1.Text = "Descrizione"
        '
        'txtDescrizione
        '
        Me.txtDescrizione.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtDescrizione.Location = New System.Drawing.Point(0, 17)
        Me.txtDescrizione.Name = "txtDescrizione"
        Me.txtDescrizione.Size = New System.Drawing.Size(240, 21)
        Me.txtDescrizione.TabIndex = 1
        '
        'txtSecondaDescrizione
        '
        Me.txtSecondaDescrizione.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtSecondaDescrizione.Location = New System.Drawing.Point(0, 38)
        Me.txtSecondaDescrizione.Name = "txtSecondaDescrizione"
        Me.txtSecondaDescrizione.Size = New System.Drawing.Size(240, 21)
        Me.txtSecondaDescrizione.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 17)
        Me.Label2.Text = "Turno assegnato"
        '
        'comboTurno
        '
        Me.comboTurno.Dock = System.Windows.Forms.DockStyle.Top
        Me.comboTurno.Location = New System.Drawing.Point(0, 76)
        Me.comboTurno.Name = "comboTurno"
        Me.comboTurno.Size = New System.Drawing.Size(240, 22)
        Me.comboTurno.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(0, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 17)
        Me.Label3.Text = "Qta                          Prezzo"
        '
        'txtQta
        '
        Me.txtQta.Location = New System.Drawing.Point(0, 120)
        Me.txtQta.Name = "txtQta"
        Me.txtQta.Size = New System.Drawing.Size(114, 21)
        Me.txtQta.TabIndex = 8
        '
        'txtPrezzo
        '
        Me.txtPrezzo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrezzo.Location = New System.Drawing.Point(123, 120)
        Me.txtPrezzo.Name = "txtPrezzo"
        Me.txtPrezzo.Size = New System.Drawing.Size(116, 21)
        Me.txtPrezzo.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(2, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(240, 17)
        Me.Label4.Text = "Aliquota Iva"
        '
        'ComboIva
        '
        Me.ComboIva.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboIva.Items.Add("0")
        Me.ComboIva.Items.Add("4")
        Me.ComboIva.Items.Add("10")
        Me.ComboIva.Items.Add("20")
        Me.ComboIva.Location = New System.Drawing.Point(0, 160)
        Me.ComboIva.Name = "ComboIva"
        Me.ComboIva.Size = New System.Drawing.Size(118, 22)
        Me.ComboIva.TabIndex = 12
        '
        'chkRigaNonStampabile
        '
        Me.chkRigaNonStampabile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRigaNonStampabile.Location = New System.Drawing.Point(123, 159)
        Me.chkRigaNonStampabile.Name = "chkRigaNonStampabile"
        Me.chkRigaNonStampabile.Size = New System.Drawing.Size(116, 22)
        Me.chkRigaNonStampabile.TabIndex = 13
        Me.chkRigaNonStampabile.Text = "Non stampare"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.lblTotale)
        Me.GroupBox1.Controls.Add(Me.lblIva)
        Me.GroupBox1.Controls.Add(Me.lblImponibile)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 53)
        '
        'lblTotale
        '
        Me.lblTotale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotale.Location = New System.Drawing.Point(81, 27)
        Me.lblTotale.Name = "lblTotale"
        Me.lblTotale.ReadOnly = True
        Me.lblTotale.Size = New System.Drawing.Size(158, 21)
        Me.lblTotale.TabIndex = 8
        Me.lblTotale.Text = "0"
        '
        'lblIva
        '
        Me.lblIva.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIva.Location = New System.Drawing.Point(181, 3)
        Me.lblIva.Name = "lblIva"
        Me.lblIva.ReadOnly = True
        Me.lblIva.Size = New System.Drawing.Size(58, 21)
        Me.lblIva.TabIndex = 7
        Me.lblIva.Text = "0"
        '
        'lblImponibile
        '
        Me.lblImponibile.Location = New System.Drawing.Point(81, 3)
        Me.lblImponibile.Name = "lblImponibile"
        Me.lblImponibile.ReadOnly = True
        Me.lblImponibile.Size = New System.Drawing.Size(67, 21)
        Me.lblImponibile.TabIndex = 6
        Me.lblImponibile.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(7, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 18)
        Me.Label7.Text = "Totale"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(151, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 18)
        Me.Label6.Text = "Iva"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(7, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 18)
        Me.Label5.Text = "Imponibile"
        '
        'ConfermaBtn
        '
        Me.ConfermaBtn.AdaptImage = True
        Me.ConfermaBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
              Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ConfermaBtn.BorderColor = System.Drawing.Color.Black
        Me.ConfermaBtn.ButtonText = "Conferma"
        Me.ConfermaBtn.Checked = False
        Me.ConfermaBtn.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.ConfermaBtn.HighResImage = CType(resources.GetObject("ConfermaBtn.HighResImage"), System.Drawing.Image)
        Me.ConfermaBtn.ImagePadding = 2
        Me.ConfermaBtn.Location = New System.Drawing.Point(0, 238)
        Me.ConfermaBtn.Name = "ConfermaBtn"
        Me.ConfermaBtn.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.ConfermaBtn.PushedBorderColor = System.Drawing.Color.Red
        Me.ConfermaBtn.Size = New System.Drawing.Size(119, 82)
        Me.ConfermaBtn.TabIndex = 24
        '
        'AnnullaBtn
        '
        Me.AnnullaBtn.AdaptImage = True
        Me.AnnullaBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
              Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AnnullaBtn.BorderColor = System.Drawing.Color.Black
        Me.AnnullaBtn.ButtonText = "Annulla"
        Me.AnnullaBtn.Checked = False
        Me.AnnullaBtn.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.AnnullaBtn.ImagePadding = 2
        Me.AnnullaBtn.Location = New System.Drawing.Point(120, 238)
        Me.AnnullaBtn.LowResImage = CType(resources.GetObject("AnnullaBtn.LowResImage"), System.Drawing.Image)
        Me.AnnullaBtn.Name = "AnnullaBtn"
        Me.AnnullaBtn.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.AnnullaBtn.PushedBorderColor = System.Drawing.Color.Red
        Me.AnnullaBtn.Size = New System.Drawing.Size(120, 82)
        Me.AnnullaBtn.TabIndex = 25
        '
        'frmModifica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.comboTurno)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSecondaDescrizione)
        Me.Controls.Add(Me.AnnullaBtn)
        Me.Controls.Add(Me.ConfermaBtn)
        Me.Controls.Add(Me.ComboIva)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkRigaNonStampabile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPrezzo)
        Me.Controls.Add(Me.txtQta)
        Me.Controls.Add(Me.txtDescrizione)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmModifica"
        Me.Text = "Modifica riga"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.ConfermaBtn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents txtSecondaDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents comboTurno As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtQta As System.Windows.Forms.TextBox
    Friend WithEvents txtPrezzo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboIva As System.Windows.Forms.ComboBox
    Friend WithEvents chkRigaNonStampabile As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As OpenNETCF.Windows.Forms.GroupBox
    Friend WithEvents lblTotale As System.Windows.Forms.TextBox
    Friend WithEvents lblIva As System.Windows.Forms.TextBox
    Friend WithEvents lblImponibile As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents ConfermaBtn As Due.CF.Components.Due_ImageButton
    Friend WithEvents AnnullaBtn As Due.CF.Components.Due_ImageButton
End Class
