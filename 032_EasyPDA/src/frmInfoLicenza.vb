' Fills labels with license holder and reseller details from Init's collection and keeps the form
' full screen until the close button dismisses it.
Imports Due.Diagnostics
Imports log4net
Imports Due.Windows.Forms.Due_FormUtils
Imports Due

Public Class frmInfoLicenza

    Private Shared _log As ILog = LogManager.GetLogger(GetType(frmInfoLicenza))

    ''' <summary>
    ''' Reads fixed 1-based Collection positions; fewer than 12 items throws, which is logged, and
    ''' labels from the failing read onward keep their text.
    ''' </summary>
    Sub Init(ByVal parametriLicenza As Collection)
        Try
            If parametriLicenza IsNot Nothing Then
                Me.lblAzienda.Text = parametriLicenza.Item(3)
                ' Item 7, then a new line, then items 9 and 10 joined by a space.
                Me.lblDatiAzienda.Text = parametriLicenza.Item(7) & ControlChars.NewLine & parametriLicenza.Item(9) & " " & parametriLicenza.Item(10)
                Me.lblRivenditore.Text = parametriLicenza.Item(11)
                Me.lblDatiRivenditore.Text = parametriLicenza.Item(12)
            End If
        Catch ex As Exception
            _log.Error("Init: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub AnnullaBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnnullaBtn.Click
        Me.Close()
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        ' Reapplied on each activation, and on each click below, to restore full screen.
        MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        MakeWindowFullScreen(Me)
    End Sub

End Class
