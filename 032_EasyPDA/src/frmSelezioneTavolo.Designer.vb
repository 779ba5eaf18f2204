Imports Resco.Controls.SmartGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelezioneTavolo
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
        Dim Style2 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelezioneTavolo))
        Dim Style1 As Resco.Controls.SmartGrid.Style = New Resco.Controls.SmartGrid.Style
        Me.Meters1 = New Due.CF.Components.Due_StatusMeters
        Me.TimerMessaggi = New System.Windows.Forms.Timer
        Me.grdTavoli = New Due.CF.Components.Due_MobileGrid
        Me.GestioneSaleBT = New Due.CF.Components.Due_ImageButton
        Me.grdSale = New Due.CF.Components.Due_MobileGrid
        Me.MessaggiBT = New Due.CF.Components.Due_ImageButton
        Me.AccediTavoloBT = New Due.CF.Components.Due_ImageButton
        Me.grdSottoTavoli = New Due.CF.Components.Due_MobileGrid
        Me.SincronizzaStatoTavoliBT = New Due.CF.Components.Due_ImageButton
        Me.CmdComandeSospese = New Due.CF.Components.Due_ImageButton
        Me.cmdEsci = New Due.CF.Components.Due_ImageButton
        Me.CmdScreenSaver = New Due.CF.Components.Due_ImageButton
        Me.cmdInfo = New Due.CF.Components.Due_ImageButton
        Me.TimerOrologio = New System.Windows.Forms.Timer
        Me.InfoTavoli = New EasyPDA.InfoTavoli
        Me.TimerScreenSaver = New System.Windows.Forms.Timer
        CType(Me.GestioneSaleBT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MessaggiBT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccediTavoloBT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SincronizzaStatoTavoliBT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdComandeSospese, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdEsci, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdScreenSaver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Meters1
        '
        Me.Meters1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Meters1.ErrorLevel = 5
        Me.Meters1.Location = New System.Drawing.Point(0, 437)
        Me.Meters1.Name = "Meters1"
        Me.Meters1.Size = New System.Drawing.Size(638, 18)
        Me.Meters1.TabIndex = 1
        Me.Meters1.WarningLevel = 3
        '
        'TimerMessaggi
        '
        Me.TimerMessaggi.Interval = 10000
        '
        'grdTavoli
        '
        Me.grdTavoli.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTavoli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grdTavoli.ColumnHeadersVisible = False
        Me.grdTavoli.CustomizeCellMode = Resco.Controls.SmartGrid.CustomizeCellMode.VisibleCells
        Me.grdTavoli.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grdTavoli.GridLineColor = System.Drawing.Color.Black
        Me.grdTavoli.Location = New System.Drawing.Point(0, 55)
        Me.grdTavoli.Name = "grdTavoli"
        Me.grdTavoli.RowHeight = 40
        Me.grdTavoli.SelectionBackColor = System.Drawing.Color.RoyalBlue
        Me.grdTavoli.SelectionForeColor = System.Drawing.Color.Red
        Me.grdTavoli.Size = New System.Drawing.Size(638, 263)
        Style2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Style2.Name = "Style1"
        Style2.TextAlignment = Resco.Controls.SmartGrid.Alignment.MiddleCenter
        Me.grdTavoli.Styles.Add(Style2)
        Me.grdTavoli.TabIndex = 23
        '
        'GestioneSaleBT
        '
        Me.GestioneSaleBT.AdaptImage = True
        Me.GestioneSaleBT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GestioneSaleBT.BorderColor = System.Drawing.Color.Black
        Me.GestioneSaleBT.Checked = False
        Me.GestioneSaleBT.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.GestioneSaleBT.ImagePadding = 4
        Me.GestioneSaleBT.Location = New System.Drawing.Point(0, 395)
        Me.GestioneSaleBT.LowResImage = CType(resources.GetObject("GestioneSaleBT.LowResImage"), System.Drawing.Image)
        Me.GestioneSaleBT.Name = "GestioneSaleBT"
        Me.GestioneSaleBT.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.GestioneSaleBT.PushedBorderColor = System.Drawing.Color.Red
        Me.GestioneSaleBT.Size = New System.Drawing.Size(59, 40)
        Me.GestioneSaleBT.TabIndex = 24
        '
        'grdSale
        '
        Me.grdSale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdSale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grdSale.ColumnHeadersVisible = False
        Me.grdSale.CustomizeCellMode = Resco.Controls.SmartGrid.CustomizeCellMode.VisibleCells
        Me.grdSale.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.grdSale.GridLineColor = System.Drawing.Color.Black
        Me.grdSale.Location = New System.Drawing.Point(0, 0)
        Me.grdSale.Name = "grdSale"
        Me.grdSale.RowHeight = 40
        Me.grdSale.SelectionBackColor = System.Drawing.Color.Red
        Me.grdSale.Size = New System.Drawing.Size(638, 55)
        Style1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Style1.Name = "Style1"
        Style1.TextAlignment = Resco.Controls.SmartGrid.Alignment.MiddleCenter
        Me.grdSale.Styles.Add(Style1)
        Me.grdSale.TabIndex = 31
        '
        'MessaggiBT
        '
        Me.MessaggiBT.AdaptImage = True
        Me.MessaggiBT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MessaggiBT.BorderColor = System.Drawing.Color.Black
        Me.MessaggiBT.Checked = False
        Me.MessaggiBT.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.MessaggiBT.ImagePadding = 4
        Me.MessaggiBT.Location = New System.Drawing.Point(60, 395)
        Me.MessaggiBT.LowResImage = CType(resources.GetObject("MessaggiBT.LowResImage"), System.Drawing.Image)
        Me.MessaggiBT.Name = "MessaggiBT"
        Me.MessaggiBT.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.MessaggiBT.PushedBorderColor = System.Drawing.Color.Red
        Me.MessaggiBT.Size = New System.Drawing.Size(59, 40)
        Me.MessaggiBT.TabIndex = 35
        '
        'AccediTavoloBT
        '
        Me.AccediTavoloBT.AdaptImage = True
        Me.AccediTavoloBT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AccediTavoloBT.BorderColor = System.Drawing.Color.Black
        Me.AccediTavoloBT.Checked = False
        Me.AccediTavoloBT.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.AccediTavoloBT.HighResImage = CType(resources.GetObject("AccediTavoloBT.HighResImage"), System.Drawing.Image)
        Me.AccediTavoloBT.ImagePadding = 4
        Me.AccediTavoloBT.Location = New System.Drawing.Point(181, 354)
        Me.AccediTavoloBT.Name = "AccediTavoloBT"
        Me.AccediTavoloBT.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.AccediTavoloBT.PushedBorderColor = System.Drawing.Color.Red
        Me.AccediTavoloBT.Size = New System.Drawing.Size(457, 40)
        Me.AccediTavoloBT.TabIndex = 38
        '
        'grdSottoTavoli
        '
        Me.grdSottoTavoli.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdSottoTavoli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grdSottoTavoli.ColumnHeadersVisible = False
        Me.grdSottoTavoli.Location = New System.Drawing.Point(0, 318)
        Me.grdSottoTavoli.Name = "grdSottoTavoli"
        Me.grdSottoTavoli.SelectionForeColor = System.Drawing.Color.Red
        Me.grdSottoTavoli.Size = New System.Drawing.Size(638, 35)
        Me.grdSottoTavoli.TabIndex = 39
        '
        'SincronizzaStatoTavoliBT
        '
        Me.SincronizzaStatoTavoliBT.AdaptImage = True
        Me.SincronizzaStatoTavoliBT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SincronizzaStatoTavoliBT.BorderColor = System.Drawing.Color.Black
        Me.SincronizzaStatoTavoliBT.Checked = False
        Me.SincronizzaStatoTavoliBT.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.SincronizzaStatoTavoliBT.ImagePadding = 4
        Me.SincronizzaStatoTavoliBT.Location = New System.Drawing.Point(0, 354)
        Me.SincronizzaStatoTavoliBT.LowResImage = CType(resources.GetObject("SincronizzaStatoTavoliBT.LowResImage"), System.Drawing.Image)
        Me.SincronizzaStatoTavoliBT.Name = "SincronizzaStatoTavoliBT"
        Me.SincronizzaStatoTavoliBT.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.SincronizzaStatoTavoliBT.PushedBorderColor = System.Drawing.Color.Red
        Me.SincronizzaStatoTavoliBT.Size = New System.Drawing.Size(59, 40)
        Me.SincronizzaStatoTavoliBT.TabIndex = 41
        '
        'CmdComandeSospese
        '
        Me.CmdComandeSospese.AdaptImage = True
        Me.CmdComandeSospese.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdComandeSospese.BorderColor = System.Drawing.Color.Black
        Me.CmdComandeSospese.ButtonText = "com. sosp."
        Me.CmdComandeSospese.Checked = False
        Me.CmdComandeSospese.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.CmdComandeSospese.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CmdComandeSospese.ImagePadding = 4
        Me.CmdComandeSospese.Location = New System.Drawing.Point(121, 354)
        Me.CmdComandeSospese.LowResImage = CType(resources.GetObject("CmdComandeSospese.LowResImage"), System.Drawing.Image)
        Me.CmdComandeSospese.Name = "CmdComandeSospese"
        Me.CmdComandeSospese.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.CmdComandeSospese.PushedBorderColor = System.Drawing.Color.Red
        Me.CmdComandeSospese.Size = New System.Drawing.Size(59, 40)
        Me.CmdComandeSospese.TabIndex = 42
        '
        'cmdEsci
        '
        Me.cmdEsci.AdaptImage = True
        Me.cmdEsci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEsci.BorderColor = System.Drawing.Color.Black
        Me.cmdEsci.Checked = False
        Me.cmdEsci.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdEsci.ImagePadding = 4
        Me.cmdEsci.Location = New System.Drawing.Point(181, 395)
        Me.cmdEsci.LowResImage = CType(resources.GetObject("cmdEsci.LowResImage"), System.Drawing.Image)
        Me.cmdEsci.Name = "cmdEsci"
        Me.cmdEsci.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdEsci.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdEsci.Size = New System.Drawing.Size(457, 40)
        Me.cmdEsci.TabIndex = 43
        '
        'CmdScreenSaver
        '
        Me.CmdScreenSaver.AdaptImage = True
        Me.CmdScreenSaver.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdScreenSaver.BorderColor = System.Drawing.Color.Black
        Me.CmdScreenSaver.ButtonText = "Blocca"
        Me.CmdScreenSaver.Checked = False
        Me.CmdScreenSaver.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.CmdScreenSaver.ImagePadding = 4
        Me.CmdScreenSaver.Location = New System.Drawing.Point(60, 354)
        Me.CmdScreenSaver.LowResImage = CType(resources.GetObject("CmdScreenSaver.LowResImage"), System.Drawing.Image)
        Me.CmdScreenSaver.Name = "CmdScreenSaver"
        Me.CmdScreenSaver.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.CmdScreenSaver.PushedBorderColor = System.Drawing.Color.Red
        Me.CmdScreenSaver.Size = New System.Drawing.Size(59, 40)
        Me.CmdScreenSaver.TabIndex = 45
        '
        'cmdInfo
        '
        Me.cmdInfo.AdaptImage = True
        Me.cmdInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdInfo.BorderColor = System.Drawing.Color.Black
        Me.cmdInfo.ButtonText = "Info"
        Me.cmdInfo.Checked = False
        Me.cmdInfo.CheckedBackgroundColor = System.Drawing.Color.Orange
        Me.cmdInfo.ImagePadding = 4
        Me.cmdInfo.Location = New System.Drawing.Point(121, 395)
        Me.cmdInfo.LowResImage = CType(resources.GetObject("cmdInfo.LowResImage"), System.Drawing.Image)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.PushedBackgroundColor = System.Drawing.Color.LightGray
        Me.cmdInfo.PushedBorderColor = System.Drawing.Color.Red
        Me.cmdInfo.Size = New System.Drawing.Size(59, 40)
        Me.cmdInfo.TabIndex = 46
        '
        'TimerOrologio
        '
        Me.TimerOrologio.Enabled = True
        Me.TimerOrologio.Interval = 1000
        '
        'InfoTavoli
        '
        Me.InfoTavoli.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoTavoli.Location = New System.Drawing.Point(15, 61)
        Me.InfoTavoli.Name = "InfoTavoli"
        Me.InfoTavoli.Size = New System.Drawing.Size(609, 245)
        Me.InfoTavoli.TabIndex = 48
        Me.InfoTavoli.Visible = False
        '
        'frmSelezioneTavolo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.InfoTavoli)
        Me.Controls.Add(Me.Meters1)
        Me.Controls.Add(Me.cmdInfo)
        Me.Controls.Add(Me.cmdEsci)
        Me.Controls.Add(Me.grdSottoTavoli)
        Me.Controls.Add(Me.grdTavoli)
        Me.Controls.Add(Me.grdSale)
        Me.Controls.Add(Me.AccediTavoloBT)
        Me.Controls.Add(Me.MessaggiBT)
        Me.Controls.Add(Me.GestioneSaleBT)
        Me.Controls.Add(Me.SincronizzaStatoTavoliBT)
        Me.Controls.Add(Me.CmdComandeSospese)
        Me.Controls.Add(Me.CmdScreenSaver)
        Me.MinimizeBox = False
        Me.Name = "frmSelezioneTavolo"
        Me.Text = "Selezione tavolo"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.GestioneSaleBT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MessaggiBT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccediTavoloBT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SincronizzaStatoTavoliBT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdComandeSospese, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdEsci, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdScreenSaver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents TimerMessaggi As System.Windows.Forms.Timer
    Private WithEvents MenuImpostazioni As System.Windows.Forms.MenuItem
    Private WithEvents MenuEsci As System.Windows.Forms.MenuItem
    Private WithEvents Meters1 As Due.CF.Components.Due_StatusMeters
    Private WithEvents InfoTavoli As EasyPDA.InfoTavoli
    Private WithEvents TimerOrologio As System.Windows.Forms.Timer
    Private WithEvents grdTavoli As Due.CF.Components.Due_MobileGrid
    Private WithEvents grdSale As Due.CF.Components.Due_MobileGrid
    Private WithEvents grdSottoTavoli As Due.CF.Components.Due_MobileGrid
    Private WithEvents TimerScreenSaver As System.Windows.Forms.Timer
    Private WithEvents GestioneSaleBT As Due.CF.Components.Due_ImageButton
    Private WithEvents MessaggiBT As Due.CF.Components.Due_ImageButton
    Private WithEvents AccediTavoloBT As Due.CF.Components.Due_ImageButton
    Private WithEvents SincronizzaStatoTavoliBT As Due.CF.Components.Due_ImageButton
    Private WithEvents CmdComandeSospese As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdEsci As Due.CF.Components.Due_ImageButton
    Private WithEvents CmdScreenSaver As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdInfo As Due.CF.Components.Due_ImageButton
End Class
