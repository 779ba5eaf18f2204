Imports Xunit

''' <summary>Table management (frmTavoli) as the table screen opens it.</summary>
<Collection("Handheld")>
Public Class TableTests

    Public Sub New()
        Handheld.Login()
        Handheld.ClearTables()
    End Sub

    <Fact>
    Public Sub MovingAnOrderAsksTheTillToMoveItToTheOtherTable()
        ' table V1 holds an order on the server
        Handheld.ExecuteOnServer("UPDATE PIZ_tabTavoli SET stato = 2 WHERE idTavolo = 6001;" &
                                 "INSERT INTO PIZ_tabComande (id, idComanda, idTavolo, idSala, Riga, Ordinamento, idArticolo, Cat, Descrizione, Qta, Prezzo, Totale) VALUES (600001, 60001, 6001, 6001, 1, 1000, 6001, 6001, 'Margherita V', 1, 6.5, 6.5)")
        Dim richieste As New List(Of String)
        Dim boxes As List(Of String) = Handheld.Drive(Of frmTavoli)(
            Sub()
                Using g As New frmTavoli
                    g.ShowDialog()
                    Assert.True(CBool(g.Tag))
                End Using
            End Sub,
            Sub(g)
                CType(Handheld.Ctl(g, "TabControl1"), TabControl).SelectedIndex = 2
                Handheld.Pick(Handheld.Ctl(g, "cboSala"), "Veranda")
                Handheld.Pick(Handheld.Ctl(g, "cboTavolo"), "V1")
                Handheld.Pick(Handheld.Ctl(g, "cboSalaDest"), "Veranda")
                Handheld.Pick(Handheld.Ctl(g, "cboTavoloDest"), "V2")
                Handheld.Tap(Handheld.Ctl(g, "cmdGestioneTavoli"))
            End Sub,
            alongside:=Handheld.TillAnswering("MOVECOM", richieste))

        Assert.True(richieste.Any(Function(r) r.Contains("MCOM:6002:6001")), "requests: " & String.Join(" / ", richieste) & " boxes: " & String.Join(" | ", boxes))
        Assert.Contains(boxes, Function(b) b.StartsWith("Operazione eseguita con successo"))
    End Sub

End Class
