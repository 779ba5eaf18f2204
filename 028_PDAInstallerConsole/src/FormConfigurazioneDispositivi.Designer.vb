Partial Class FormConfigurazioneDispositivi
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lstDispositivi As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents optPalmare As System.Windows.Forms.RadioButton
    Friend WithEvents optStampante As System.Windows.Forms.RadioButton
    Friend WithEvents optAP As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdConferma As System.Windows.Forms.Button
    Friend WithEvents cmdElimina As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormConfigurazioneDispositivi))
        Me.lstDispositivi = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIP = New System.Windows.Forms.TextBox
        Me.txtDescrizione = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.optPalmare = New System.Windows.Forms.RadioButton
        Me.optStampante = New System.Windows.Forms.RadioButton
        Me.optAP = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdConferma = New System.Windows.Forms.Button
        Me.cmdElimina = New System.Windows.Forms.Button
        Me.cmdChiudi = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstDispositivi
        '
        Me.lstDispositivi.Location = New System.Drawing.Point(8, 24)
        Me.lstDispositivi.Name = "lstDispositivi"
        Me.lstDispositivi.Size = New System.Drawing.Size(352, 186)
        Me.lstDispositivi.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(352, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Configurazione dei dispositivi di rete"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 256)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Indirizzo IP"
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(16, 272)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(160, 20)
        Me.txtIP.TabIndex = 2
        Me.txtIP.Text = ""
        '
        'txtDescrizione
        '
        Me.txtDescrizione.Location = New System.Drawing.Point(16, 232)
        Me.txtDescrizione.Name = "txtDescrizione"
        Me.txtDescrizione.Size = New System.Drawing.Size(160, 20)
        Me.txtDescrizione.TabIndex = 1
        Me.txtDescrizione.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Descrizione dispositivo"
        '
        'optPalmare
        '
        Me.optPalmare.Checked = True
        Me.optPalmare.Location = New System.Drawing.Point(192, 232)
        Me.optPalmare.Name = "optPalmare"
        Me.optPalmare.Size = New System.Drawing.Size(160, 16)
        Me.optPalmare.TabIndex = 6
        Me.optPalmare.TabStop = True
        Me.optPalmare.Text = "PDA"
        '
        'optStampante
        '
        Me.optStampante.Location = New System.Drawing.Point(192, 248)
        Me.optStampante.Name = "optStampante"
        Me.optStampante.Size = New System.Drawing.Size(160, 16)
        Me.optStampante.TabIndex = 7
        Me.optStampante.Text = "Stampante di rete"
        '
        'optAP
        '
        Me.optAP.Location = New System.Drawing.Point(192, 264)
        Me.optAP.Name = "optAP"
        Me.optAP.Size = New System.Drawing.Size(160, 16)
        Me.optAP.TabIndex = 8
        Me.optAP.Text = "Access point"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(184, 216)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Tipo di dispositivo"
        '
        'cmdConferma
        '
        Me.cmdConferma.Location = New System.Drawing.Point(240, 296)
        Me.cmdConferma.Name = "cmdConferma"
        Me.cmdConferma.Size = New System.Drawing.Size(112, 32)
        Me.cmdConferma.TabIndex = 10
        Me.cmdConferma.Text = "Conferma"
        '
        'cmdElimina
        '
        Me.cmdElimina.Location = New System.Drawing.Point(16, 296)
        Me.cmdElimina.Name = "cmdElimina"
        Me.cmdElimina.Size = New System.Drawing.Size(128, 32)
        Me.cmdElimina.TabIndex = 11
        Me.cmdElimina.Text = "Elimina disp. selezionato"
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Location = New System.Drawing.Point(240, 336)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(112, 32)
        Me.cmdChiudi.TabIndex = 12
        Me.cmdChiudi.Text = "Chiudi"
        '
        'FormConfigurazioneDispositivi
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(370, 376)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.cmdElimina)
        Me.Controls.Add(Me.cmdConferma)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.optAP)
        Me.Controls.Add(Me.optStampante)
        Me.Controls.Add(Me.optPalmare)
        Me.Controls.Add(Me.txtDescrizione)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstDispositivi)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormConfigurazioneDispositivi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurazione dispositivi"
        Me.ResumeLayout(False)

    End Sub

End Class
