<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTavoli
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTavoli))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboSala = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboTavolo = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboTavoloDest = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboSalaDest = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdGestioneTavoli = New Due.CF.Components.Due_ImageButton
        Me.Meters1 = New Due.CF.Components.Due_StatusMeters
        Me.TimerTest = New System.Windows.Forms.Timer
        Me.AnnullaBtn = New Due.CF.Components.Due_ImageButton
        Me.TabControl1.SuspendLayout()
        CType(Me.cmdGestioneTavoli, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(238, 22)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(230, 0)
        Me.TabPage1.Text = "Unisci"
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(630, 0)
        Me.TabPage2.Text = "Separa"
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(630, 0)
        Me.TabPage3.Text = "Sposta"
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(630, 0)
        Me.TabPage4.Text = "Sottotavoli"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(238, 17)
        Me.Label1.Text = "Sala"
        '
        'cboSala
        '
        Me.cboSala.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboSala.Location = New System.Drawing.Point(0, 39)
        Me.cboSala.Name = "cboSala"
        Me.cboSala.Size = New System.Drawing.Size(238, 23)
        Me.cboSala.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(238, 17)
        Me.Label2.Text = "Tavolo"
        '
        'cboTavolo
        '
        Me.cboTavolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboTavolo.Location = New System.Drawing.Point(0, 79)
        Me.cboTavolo.Name = "cboTavolo"
        Me.cboTavolo.Size = New System.Drawing.Size(238, 23)
        Me.cboTavolo.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(0, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(238, 17)
        Me.Label3.Text = "UNISCI A"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cboTavoloDest
        '
        Me.cboTavoloDest.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboTavoloDest.Location = New System.Drawing.Point(0, 176)
        Me.cboTavoloDest.Name = "cboTavoloDest"
        Me.cboTavoloDest.Size = New System.Drawing.Size(238, 23)
        Me.cboTavoloDest.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(0, 159)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(238, 17)
        Me.Label4.Text = "Tavolo"
        '
        'cboSalaDest
        '
        Me.cboSalaDest.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboSalaDest.Location = New System.Drawing.Point(0, 136)
        Me.cboSalaDest.Name = "cboSalaDest"
        Me.cboSalaDest.Size = New System.Drawing.Size(238, 23)
        Me.cboSalaDest.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(0, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(238, 17)
        Me.Label5.Text = "Sala"
        '
        'cmdGestioneTavoli
        '
        Me.cmdGestioneTavoli.AdaptImage = True
        Me.cmdGestioneTavoli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGestioneTavoli.BorderColor = System.Drawing.Color.Black
        Me.cmdGestioneTavoli.Checked = False
        Me.cmdGestioneTavoli.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdGestioneTavoli.ImagePadding = 4
        Me.cmdGestioneTavoli.Location = New System.Drawing.Point(0, 216)
        Me.cmdGestioneTavoli.LowResImage = CType(resources.GetObject("cmdGestioneTavoli.LowResImage"), System.Drawing.Image)
        Me.cmdGestioneTavoli.Name = "cmdGestioneTavoli"
        Me.cmdGestioneTavoli.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdGestioneTavoli.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdGestioneTavoli.Size = New System.Drawing.Size(119, 53)
        Me.cmdGestioneTavoli.TabIndex = 14
        Me.cmdGestioneTavoli.ButtonText = "Esegui"
        '
        'Meters1
        '
        Me.Meters1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Meters1.ErrorLevel = 5
        Me.Meters1.Location = New System.Drawing.Point(0, 277)
        Me.Meters1.Name = "Meters1"
        Me.Meters1.Size = New System.Drawing.Size(238, 18)
        Me.Meters1.TabIndex = 20
        Me.Meters1.WarningLevel = 3
        '
        'TimerTest
        '
        Me.TimerTest.Interval = 2000
        '
        'AnnullaBtn
        '
        Me.AnnullaBtn.AdaptImage = True
        Me.AnnullaBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AnnullaBtn.BorderColor = System.Drawing.Color.Black
        Me.AnnullaBtn.Checked = False
        Me.AnnullaBtn.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.AnnullaBtn.ImagePadding = 4
        Me.AnnullaBtn.Location = New System.Drawing.Point(120, 216)
        Me.AnnullaBtn.LowResImage = CType(resources.GetObject("AnnullaBtn.LowResImage"), System.Drawing.Image)
        Me.AnnullaBtn.Name = "AnnullaBtn"
        Me.AnnullaBtn.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.AnnullaBtn.PushedBorderColor = System.Drawing.Color.Red
        Me.AnnullaBtn.Size = New System.Drawing.Size(118, 53)
        Me.AnnullaBtn.TabIndex = 26
        Me.AnnullaBtn.ButtonText = "Annulla"
        '
        'frmTavoli
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.AnnullaBtn)
        Me.Controls.Add(Me.Meters1)
        Me.Controls.Add(Me.cmdGestioneTavoli)
        Me.Controls.Add(Me.cboTavoloDest)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboSalaDest)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboTavolo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboSala)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TabControl1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTavoli"
        Me.Text = "Gestione sale"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        CType(Me.cmdGestioneTavoli, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AnnullaBtn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSala As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboTavolo As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboTavoloDest As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboSalaDest As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdGestioneTavoli As Due.CF.Components.Due_ImageButton
    Friend WithEvents Meters1 As Due.CF.Components.Due_StatusMeters
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TimerTest As System.Windows.Forms.Timer
    Friend WithEvents AnnullaBtn As Due.CF.Components.Due_ImageButton
End Class
