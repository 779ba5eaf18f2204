<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = _
            New System.ComponentModel.ComponentResourceManager( _
            GetType(PasswordForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.AnnullaBtn = New Due.CF.Components.Due_ImageButton
        Me.ConfermaBtn = New Due.CF.Components.Due_ImageButton
        Me.Meters1 = New Due.CF.Components.Due_StatusMeters
        Me.PwdTB = New System.Windows.Forms.TextBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConfermaBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(238, 30)
        Me.Label1.Text = "Digita la password per accedere"
        '
        'AnnullaBtn
        '
        Me.AnnullaBtn.AdaptImage = True
        Me.AnnullaBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AnnullaBtn.BorderColor = System.Drawing.Color.Black
        Me.AnnullaBtn.Checked = False
        Me.AnnullaBtn.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.AnnullaBtn.ImagePadding = 4
        Me.AnnullaBtn.Location = New System.Drawing.Point(120, 59)
        Me.AnnullaBtn.LowResImage = CType(resources.GetObject("AnnullaBtn.LowResImage"), System.Drawing.Image)
        Me.AnnullaBtn.Name = "AnnullaBtn"
        Me.AnnullaBtn.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.AnnullaBtn.PushedBorderColor = System.Drawing.Color.Red
        Me.AnnullaBtn.Size = New System.Drawing.Size(118, 80)
        Me.AnnullaBtn.TabIndex = 28
        Me.AnnullaBtn.ButtonText = "Annulla"
        '
        'ConfermaBtn
        '
        Me.ConfermaBtn.AdaptImage = True
        Me.ConfermaBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ConfermaBtn.BorderColor = System.Drawing.Color.Black
        Me.ConfermaBtn.Checked = False
        Me.ConfermaBtn.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.ConfermaBtn.HighResImage = CType(resources.GetObject("ConfermaBtn.HighResImage"), System.Drawing.Image)
        Me.ConfermaBtn.ImagePadding = 4
        Me.ConfermaBtn.Location = New System.Drawing.Point(0, 59)
        Me.ConfermaBtn.Name = "ConfermaBtn"
        Me.ConfermaBtn.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.ConfermaBtn.PushedBorderColor = System.Drawing.Color.Red
        Me.ConfermaBtn.Size = New System.Drawing.Size(119, 80)
        Me.ConfermaBtn.TabIndex = 27
        Me.ConfermaBtn.ButtonText = "Conferma"
        '
        'Meters1
        '
        Me.Meters1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Meters1.ErrorLevel = 5
        Me.Meters1.Location = New System.Drawing.Point(0, 277)
        Me.Meters1.Name = "Meters1"
        Me.Meters1.Size = New System.Drawing.Size(238, 18)
        Me.Meters1.TabIndex = 26
        Me.Meters1.WarningLevel = 3
        '
        'PwdTB
        '
        Me.PwdTB.Dock = System.Windows.Forms.DockStyle.Top
        Me.PwdTB.Location = New System.Drawing.Point(0, 30)
        Me.PwdTB.Name = "PwdTB"
        Me.PwdTB.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PwdTB.Size = New System.Drawing.Size(238, 23)
        Me.PwdTB.TabIndex = 29
        '
        'PasswordForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96, 96)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.PwdTB)
        Me.Controls.Add(Me.AnnullaBtn)
        Me.Controls.Add(Me.ConfermaBtn)
        Me.Controls.Add(Me.Meters1)
        Me.Controls.Add(Me.Label1)
        Me.MinimizeBox = False
        Me.Name = "PasswordForm"
        Me.Text = "Password"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConfermaBtn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AnnullaBtn As Due.CF.Components.Due_ImageButton
    Friend WithEvents ConfermaBtn As Due.CF.Components.Due_ImageButton
    Friend WithEvents Meters1 As Due.CF.Components.Due_StatusMeters
    Friend WithEvents PwdTB As System.Windows.Forms.TextBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
End Class
