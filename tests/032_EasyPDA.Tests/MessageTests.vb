Imports Xunit

''' <summary>A message from the table screen to another waiter (FrmNuovoMessaggio).</summary>
<Collection("Handheld")>
Public Class MessageTests

    Public Sub New()
        Handheld.Login()
        Handheld.ClearTables()
    End Sub

    <Fact>
    Public Sub AMessageToAWaiterIsQueuedOnTheServer()
        Dim boxes As List(Of String) = Handheld.Drive(Of FrmNuovoMessaggio)(
            Sub()
                Using m As New FrmNuovoMessaggio(Nothing, Handheld.IdSala, "Veranda", Handheld.IdTavolo, "V1")
                    m.ShowDialog()
                End Using
            End Sub,
            Sub(m)
                Assert.Equal(1, CType(Handheld.Ctl(m, "TabControl1"), TabControl).SelectedIndex)
                Handheld.Pick(Handheld.Ctl(m, "comboDestinatari"), Handheld.Cameriere)
                Handheld.Ctl(m, "txtMessaggio").Text = "V1 chiede l'acqua"
                Handheld.Tap(Handheld.Ctl(m, "cmdInviaMessaggio"))
                Assert.False(m.Visible)
            End Sub,
            alongside:=AddressOf Handheld.TillListingPrinters)

        Dim testo As Object = Handheld.ServerScalar("SELECT testoMessaggio FROM piz_Messaggi WHERE TipoMessaggio = 'SMS_TO_PDA' AND idTavolo = 6001 AND idSala = 6001 AND UtenteDestinatario = 'Lucia'")
        Assert.True("V1 chiede l'acqua".Equals(testo), "boxes: " & String.Join(" | ", boxes))
    End Sub

End Class
