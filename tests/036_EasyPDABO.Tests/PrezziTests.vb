Imports Xunit

Public Class PrezziTests

    ' A row as the menu query of the handheld gives it (columns by position).
    Private Shared Function Riga(ByVal colonne As Integer, ByVal ParamArray valori As Object()) As DataRow
        Dim table As New DataTable()
        For i As Integer = 0 To colonne - 1
            table.Columns.Add("c" & i, GetType(Object))
        Next
        Dim row As DataRow = table.NewRow()
        For i As Integer = 0 To colonne - 1
            row(i) = DBNull.Value
        Next
        For i As Integer = 0 To valori.Length - 1 Step 2
            row(CInt(valori(i))) = valori(i + 1)
        Next
        table.Rows.Add(row)
        Return row
    End Function

    <Fact>
    Public Sub Pietanza_PriceOfEachListAndFormat_AndItsNetOfVat()
        Dim p As New Pietanza(7, Riga(99, 4, 22.0, 5, 12.2, 6, 13.0, 7, 14.0, 13, 7.0, 34, "Pizza"))
        Assert.Equal(12.2, p.getPrezzo(1))
        Assert.Equal(14.0, p.getPrezzo(3))
        Assert.Equal(7.0, p.getPrezzo_Mezzo(1))
        Assert.Equal(10.0, p.getImponibile(1), 6)
        Assert.Equal("Pizza", p(0))
        ' no VAT stored: 10 percent
        Dim senzaIva As New Pietanza(8, Riga(99, 5, 11.0))
        Assert.Equal(10.0, senzaIva.getImponibile(1), 6)
    End Sub

    <Fact>
    Public Sub Variazione_AddedOrRemovedPricePerList()
        Dim v As New Variazione(3, Riga(76, 0, 1, 11, 1.5, 12, 1.6, 14, 0.5, 15, 0.6))
        Assert.Equal(1.5, v.getPrezzo(1, Variazione.kTipoVariazione.Aggiunta))
        Assert.Equal(1.6, v.getPrezzo(2, Variazione.kTipoVariazione.Ass_Variazione_Aggiunta))
        Assert.Equal(0.5, v.getPrezzo(1, Variazione.kTipoVariazione.Diminuzione))
        ' neither added nor removed: the removal price
        Assert.Equal(0.6, v.getPrezzo(2, Variazione.kTipoVariazione.Neutra))
        ' a list the variation has no price for
        Assert.Equal(0.0, v.getPrezzo(4, Variazione.kTipoVariazione.Aggiunta))
    End Sub

    <Fact>
    Public Sub AnIndexPastTheEnd_ReadsTheLastVariationOrDish()
        Dim tipo As New TipologiaVariazione(1, "Ingredienti", Nothing, False)
        tipo.accodaVariazione(3, Riga(76, 8, "mozzarella"))
        tipo.accodaVariazione(4, Riga(76, 8, "basilico"))
        Assert.Equal("basilico", tipo.getDescrizione(2))
        Assert.Equal(4, tipo.getId(5))

        Dim lista As New ListaPietanze()
        lista.accodaArticolo(7, Riga(99, 3, "Margherita"))
        lista.accodaArticolo(8, Riga(99, 3, "Diavola"))
        Assert.Equal("Diavola", lista.getDescrizioneArticolo(2))
        Assert.Equal(8, lista.getIdArticolo(3))
    End Sub

End Class
