<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MemoryBar = New Due.CF.Components.Due_MemoryBar()
        Me.BatteryBar = New Due.CF.Components.Due_BatteryBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MainTimer = New System.Windows.Forms.Timer()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(638, 77)
        Me.Label1.Text = "EasyPDA"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(0, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(638, 108)
        Me.Label2.Text = "Attendere prego," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "caricamento dati" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in" & _
            " corso..."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MemoryBar
        '
        Me.MemoryBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MemoryBar.Location = New System.Drawing.Point(0, 435)
        Me.MemoryBar.Name = "MemoryBar"
        Me.MemoryBar.Size = New System.Drawing.Size(638, 20)
        Me.MemoryBar.TabIndex = 3
        '
        'BatteryBar
        '
        Me.BatteryBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BatteryBar.Location = New System.Drawing.Point(0, 415)
        Me.BatteryBar.Name = "BatteryBar"
        Me.BatteryBar.Size = New System.Drawing.Size(638, 20)
        Me.BatteryBar.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(0, 395)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(638, 20)
        Me.Label3.Text = "Performance dispositivo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainTimer
        '
        Me.MainTimer.Interval = 500
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BatteryBar)
        Me.Controls.Add(Me.MemoryBar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.Text = "selvaRio srl - EasyPDA"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MemoryBar As Due.CF.Components.Due_MemoryBar
    Friend WithEvents BatteryBar As Due.CF.Components.Due_BatteryBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MainTimer As System.Windows.Forms.Timer

End Class
