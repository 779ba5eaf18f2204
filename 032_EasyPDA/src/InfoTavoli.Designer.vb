<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoTavoli
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(InfoTavoli))
        Me.cmdHide = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSpesaMinima = New System.Windows.Forms.Label
        Me.lblTotaleTavolo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdHide
        '
        Me.cmdHide.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdHide.Image = CType(resources.GetObject("cmdHide.Image"), System.Drawing.Image)
        Me.cmdHide.Location = New System.Drawing.Point(195, 0)
        Me.cmdHide.Name = "cmdHide"
        Me.cmdHide.Size = New System.Drawing.Size(20, 53)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 19)
        Me.Label2.Text = "Spesa min:"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(8, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 19)
        Me.Label1.Text = "Tot. tavolo:"
        '
        'lblSpesaMinima
        '
        Me.lblSpesaMinima.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSpesaMinima.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSpesaMinima.Location = New System.Drawing.Point(88, 6)
        Me.lblSpesaMinima.Name = "lblSpesaMinima"
        Me.lblSpesaMinima.Size = New System.Drawing.Size(88, 19)
        Me.lblSpesaMinima.Text = "0,00 €"
        Me.lblSpesaMinima.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotaleTavolo
        '
        Me.lblTotaleTavolo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotaleTavolo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotaleTavolo.Location = New System.Drawing.Point(88, 24)
        Me.lblTotaleTavolo.Name = "lblTotaleTavolo"
        Me.lblTotaleTavolo.Size = New System.Drawing.Size(88, 20)
        Me.lblTotaleTavolo.Text = "0,00 €"
        Me.lblTotaleTavolo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'InfoTavoli
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblTotaleTavolo)
        Me.Controls.Add(Me.lblSpesaMinima)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdHide)
        Me.Name = "InfoTavoli"
        Me.Size = New System.Drawing.Size(215, 53)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdHide As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSpesaMinima As System.Windows.Forms.Label
    Friend WithEvents lblTotaleTavolo As System.Windows.Forms.Label

End Class
