Partial Class frmLicense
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents ConsoleText As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents timerLicenza As System.Windows.Forms.Timer
    Friend WithEvents Button2 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLicense))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtIPAddress = New System.Windows.Forms.TextBox
        Me.cmdConnect = New System.Windows.Forms.Button
        Me.Panel = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.ConsoleText = New System.Windows.Forms.TextBox
        Me.txtPass = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.timerLicenza = New System.Windows.Forms.Timer(Me.components)
        Me.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Indirizzo IP Server"
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(16, 24)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(248, 20)
        Me.txtIPAddress.TabIndex = 1
        Me.txtIPAddress.Text = ""
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(176, 56)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(80, 24)
        Me.cmdConnect.TabIndex = 2
        Me.cmdConnect.Text = "Connetti"
        '
        'Panel
        '
        Me.Panel.Controls.Add(Me.Button2)
        Me.Panel.Controls.Add(Me.Label3)
        Me.Panel.Controls.Add(Me.Button1)
        Me.Panel.Controls.Add(Me.ConsoleText)
        Me.Panel.Location = New System.Drawing.Point(16, 136)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(256, 64)
        Me.Panel.TabIndex = 3
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(168, 72)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 32)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Get Param"
        Me.Button2.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(104, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Licenza"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(168, 32)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "GetLicenza"
        '
        'ConsoleText
        '
        Me.ConsoleText.Location = New System.Drawing.Point(168, 8)
        Me.ConsoleText.Name = "ConsoleText"
        Me.ConsoleText.Size = New System.Drawing.Size(72, 20)
        Me.ConsoleText.TabIndex = 0
        Me.ConsoleText.Text = "1234"
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(16, 96)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.Size = New System.Drawing.Size(248, 20)
        Me.txtPass.TabIndex = 4
        Me.txtPass.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "PassPhrase"
        '
        'timerLicenza
        '
        Me.timerLicenza.Enabled = True
        Me.timerLicenza.Interval = 120000
        '
        'frmLicense
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 238)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPass)
        Me.Controls.Add(Me.Panel)
        Me.Controls.Add(Me.cmdConnect)
        Me.Controls.Add(Me.txtIPAddress)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLicense"
        Me.Text = "selvario License Client"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
