' Shows a full-screen form while the server cannot be reached, pinging it on a timer and closing
' once a ping succeeds and the local database connection is ensured. The shared isVisibile flag is
' raised on load and cleared just before that close.
Imports Due
Imports EasyPDA_NET.Due.NET
Imports Due.Utils
Imports Due.Windows.Forms
Imports Due.EasyPDA.Data
Imports EasyPDA.Net
Imports log4net
Imports OpenNETCF.Net.NetworkInformation

Public Class frmNotificaSegnaleRete
    Private Shared _log As ILog = log4net.LogManager.GetLogger(GetType(frmNotificaSegnaleRete))

    Public Sub New()
        InitializeComponent()
        Due_CurrentNetworkInterfaceMasterViewer1.Start()
    End Sub


    Private Sub frmNotificaSegnaleRete_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            isVisibile = True
            TimerPing.Enabled = True
        Catch ex As Exception
            _log.Error("frmNotificaSegnaleRete_Load: " & ex.GetExtendedDescription, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only a successful ping in this form sets it back to False, so closing the form any other way
    ''' leaves it True.
    ''' </summary>
    Public Shared isVisibile As Boolean

    ''' <summary>
    ''' Full screen is reapplied on every activation and click.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Private Sub TimerPing_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPing.Tick
        Try
            ' The timer is stopped so it cannot tick again until the ping result is known; both
            ' the failure branch and the exception handler start it again.
            TimerPing.Enabled = False
            If Due_NetUtils.PingServer("TimerPing_Tick", True) Then
                TimerPing.Enabled = False
                Due_OrderManDAL.EnsureLocalDbConnection()
                isVisibile = False
                Me.Close()
            Else
                TimerPing.Enabled = True
            End If
        Catch ex As Exception
            _log.Error("TimerPing_Tick: " & ex.GetExtendedDescription, ex)
            TimerPing.Enabled = True
        End Try

    End Sub
End Class
