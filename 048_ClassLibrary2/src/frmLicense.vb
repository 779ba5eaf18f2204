Imports System.ComponentModel
Imports System.Windows.Forms
Imports System
Imports System.Net.Sockets
Imports System.Threading

Public Class frmLicense

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public _clt As New SynchronousSocketClient()
    Public refInterface As License2bit


    Public Sub Connect(ByVal refClass As License2bit)
        _clt.StartClient(txtIPAddress.Text, refClass)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowInTaskbar = False
        Visible = False
        txtIPAddress.Text = _svrIP
        txtPass.Text = passPhrase

    End Sub

    Public Shared Sub connesso()
    End Sub

    'Forse è giusto evitare qlsiasi invio via tcp/ip
    Private Sub cmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
    End Sub

    Private Sub ConsoleText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConsoleText.TextChanged
        dati = ConsoleText.Text
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    End Sub

    Private Sub txtPass_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPass.TextChanged
        passPhrase = txtPass.Text
    End Sub

    'chiamata per il test della licenza
    Public Sub FirstTest()
        'blocco il timer
        timerLicenza.Enabled = False

        'effettuo il check della licenza
        _clt.StartClient(txtIPAddress.Text, refInterface)
        dati = "GETLICENSE_" & License2bit.appType
        If _clt.sendData(_socketClt, refInterface) <> "ERROR" Then
            'lo attivo se non ci sono errori
            timerLicenza.Enabled = True
        End If

    End Sub

    Private Sub timerLicenza_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerLicenza.Tick
        'blocco il timer
        timerLicenza.Enabled = False

        'effettuo il check della licenza
        _clt.StartClient(txtIPAddress.Text, refInterface)
        dati = "GETLICENSE_" & License2bit.appType
        If _clt.sendData(_socketClt, refInterface) <> "ERROR" Then
            'lo attivo se non ci sono errori
            timerLicenza.Enabled = True
        End If

    End Sub


End Class
