' Fills two labels with a minimum spend and a table total as euro amounts, and hides the window
' when cmdHide is clicked; both handlers log exceptions through the shared logger instead of
' rethrowing.
Imports Due.Utils

Public Class InfoTavoli
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(InfoTavoli))

#Region "Event Handlers"
    Private Sub cmdHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHide.Click
        Try
            Me.Hide()
        Catch ex As Exception
            _log.Error("cmdHide_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub
#End Region

  Public Sub RefreshInfo(ByVal budgetMinimo As Double, ByVal importoComandaAssociata As Double)
        Try
            ' Two decimals are kept, so 12.5 shows as € 12.50.
            Me.lblSpesaMinima.Text = "€ " & FormatNumber(budgetMinimo, 2)
            Me.lblTotaleTavolo.Text = "€ " & FormatNumber(importoComandaAssociata, 2)
        Catch ex As Exception
            _log.Error("RefreshInfo: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
  End Sub
End Class
