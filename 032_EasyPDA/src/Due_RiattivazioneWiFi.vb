' Re-enables WiFi through the wifiPS control when the Due_ICommand Execute is called, and reports
' progress in StatusLBL and MsgLBL. On success it starts CloseTimer, whose tick shows wifiPS and
' ExitBTN and then starts AutoCloseTimer, which closes the window. On failure it logs the
' exception and shows the same controls so the user can act by hand.
Imports Due.Sys
Imports Due.Utils

Public Class Due_RiattivazioneWiFi
    Implements Due_ICommand

    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_RiattivazioneWiFi))

    Private _isActivated As Boolean = False

#Region " Command  "
    Public Sub Execute() Implements Due.Sys.Due_ICommand.Execute
        Try
            StatusLBL.Text = "Attendere prego..."
            ' Requests a repaint so the waiting text can be drawn before wifiPS.Execute runs.
            Invalidate()
            wifiPS.Execute()
            StatusLBL.Text = "Riattivata !"
            MsgLBL.Text = "E' ora possibile uscire"
            Invalidate()
            ' Closing waits for CloseTimer so the success message stays visible first.
            CloseTimer.Enabled = True

        Catch ex As Exception
            StatusLBL.Text = "Errore !"
            _log.Error("cmdAccendiWifi_Click: power off/on: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            ' AutoCloseTimer is not started on this path, so the window stays open until ExitBTN
            ' is pressed.
            wifiPS.Visible = True
            ExitBTN.Visible = True
            MsgLBL.Text = "Errore riattivazione wifi. Provare a riattivarla manualmente."
        End Try
    End Sub
#End Region

#Region " Timers  "
    Private Sub StartTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartTimer.Tick
        ' Turns itself off so it fires only once after Load.
        StartTimer.Enabled = False

    End Sub

    Private Sub Due_RiattivazioneWiFi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        StartTimer.Enabled = True
    End Sub

    Private Sub ExitBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBTN.Click
        ' Both timers are stopped so a pending tick cannot call Close again.
        CloseTimer.Enabled = False
        AutoCloseTimer.Enabled = False
        Close()
    End Sub

    Private Sub CloseTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseTimer.Tick
        ' CloseTimer and AutoCloseTimer each disable themselves, so each fires once.
        CloseTimer.Enabled = False
        wifiPS.Visible = True
        ExitBTN.Visible = True
        AutoCloseTimer.Enabled = True
    End Sub

    Private Sub AutoCloseTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoCloseTimer.Tick
        AutoCloseTimer.Enabled = False
        Close()
    End Sub
#End Region

End Class
