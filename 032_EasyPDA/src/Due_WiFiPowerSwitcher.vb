' A designer-built control whose button restarts the device's wireless radio: it turns the radio
' off, waits one second, then turns it back on. The button is visible only when the
' EnableManualWifiConnection setting is true. Execute also implements Due_ICommand, so the same
' cycle can run without a click.
Imports Due.Utils
Imports Due.CF.Components
Imports EasyPDA_Utils
Imports EasyPDA_Settings
Imports Due.Sys

Public Class Due_WiFiPowerSwitcher
    Implements Due_ICommand

    Private _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_WiFiPowerSwitcher))

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        cmdAccendiWifi.Visible = SettingsHandler.Settings.GetBool("EnableManualWifiConnection")
    End Sub

    Private Sub cmdAccendiWifi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccendiWifi.Click
        Execute()
    End Sub

    Public Sub Execute() Implements Due_ICommand.Execute
        Try
            ' The button stays disabled during the cycle and is enabled again on both success and
            ' failure.
            cmdAccendiWifi.Enabled = False
            PowerState.SpegniRadioIpaq()
            System.Threading.Thread.Sleep(1000)
            PowerState.AttivaRadioIpaq()
            cmdAccendiWifi.Enabled = True
        Catch ex As Exception
            _log.Error("cmdAccendiWifi_Click: power off/on: " & ex.GetExtendedDescription, ex)
            cmdAccendiWifi.Enabled = True
            MessageBox.Show("Errore riattivazione wifi: " & ex.GetReadableMessage)
        End Try
    End Sub

End Class
