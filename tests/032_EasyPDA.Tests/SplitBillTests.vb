Imports Xunit

''' <summary>A separate bill (FrmContiSeparati) on a printed order, as the order screen opens it.</summary>
<Collection("Handheld")>
Public Class SplitBillTests

    Public Sub New()
        Handheld.Login()
        Handheld.ClearTables()
    End Sub

    <Fact>
    Public Sub ABillForTheSelectedRowIsAskedOfTheTill()
        ' table V2 holds a printed order on the server: two Margherita (row 1) and a Diavola (row 2)
        Handheld.ExecuteOnServer("UPDATE PIZ_tabTavoli SET stato = 2 WHERE idTavolo = 6002;" &
            "INSERT INTO PIZ_tabComande (id, idComanda, idTavolo, idSala, Riga, Ordinamento, idArticolo, Cat, Descrizione, Qta, Prezzo, Totale, Stampa, Eliminato, variazione, nonFiscale, bloccata, isOmaggio) VALUES (600011, 60011, 6002, 6001, 1, 1000, 6001, 6001, 'Margherita V', 2, 6.5, 13, 1, 0, 0, 0, 0, 0);" &
            "INSERT INTO PIZ_tabComande (id, idComanda, idTavolo, idSala, Riga, Ordinamento, idArticolo, Cat, Descrizione, Qta, Prezzo, Totale, Stampa, Eliminato, variazione, nonFiscale, bloccata, isOmaggio) VALUES (600012, 60011, 6002, 6001, 2, 2000, 6002, 6001, 'Diavola V', 1, 8, 8, 1, 0, 0, 0, 0, 0)")
        Dim richieste As New List(Of String)
        Dim till As Action =
            Sub()
                Using cnn As New SqlClient.SqlConnection(Handheld.ServerConnectionString())
                    cnn.Open()
                    Using cmd As New SqlClient.SqlCommand("SELECT id, testoMessaggio, Messaggio1 FROM piz_Messaggi WHERE TipoMessaggio = 'CREADOC_C' AND idTavolo = 6002", cnn)
                        Using r = cmd.ExecuteReader()
                            While r.Read()
                                richieste.Add(r(1).ToString() & "|" & r(2).ToString())
                            End While
                        End Using
                    End Using
                    Using cmd As New SqlClient.SqlCommand("UPDATE piz_Messaggi SET TipoMessaggio = 'DOCOK', Messaggio1 = 'Stampa eseguita' WHERE TipoMessaggio = 'CREADOC_C' AND idTavolo = 6002", cnn)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            End Sub
        Dim boxes As List(Of String) = Handheld.Drive(Of FrmContiSeparati)(
            Sub()
                Using conto As New FrmContiSeparati
                    conto.Init(Handheld.IdSala, Handheld.IdTavoloLibero)
                    conto.ShowDialog()
                End Using
            End Sub,
            Sub(conto)
                Dim grid As DataGrid = CType(Handheld.Ctl(conto, "lstDettaglio"), DataGrid)
                Dim riga As Integer = Enumerable.Range(0, 2).First(Function(i) CStr(grid(i, 3)).Contains("Margherita"))
                grid.CurrentRowIndex = riga
                Handheld.Tap(Handheld.Ctl(conto, "cmdSelezionaRiga"))
                Handheld.MenuCommand(conto, "MenuItem2").PerformClick()
                Handheld.WaitUntil(Function() richieste.Count > 0 AndAlso conto.Enabled, 20)
            End Sub,
            alongside:=till)

        Assert.True(richieste.Contains("<1::2>|0"), "requests: " & String.Join(" / ", richieste) & " boxes: " & String.Join(" | ", boxes))
        Assert.DoesNotContain(boxes, Function(b) b.StartsWith("Errore"))
    End Sub

End Class
