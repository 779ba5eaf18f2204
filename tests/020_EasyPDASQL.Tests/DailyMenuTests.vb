Imports EasyPDA_BO
Imports Xunit

Public Class DailyMenuTests

    Public Sub New()
        EnsureReady()
    End Sub

    <Fact>
    Public Sub OnlyActiveMenus_WithTheirDishesPricesAndRules()
        Dim menu As Due_IMenuDelGiorno = Due_DataContext.MenuDelGiorno
        Dim k As Integer = menu.ListaIdMenuGiorno.IndexOf(7001)
        Assert.True(k >= 0)
        Assert.DoesNotContain(7002, menu.ListaIdMenuGiorno)
        Assert.Equal(menu.ListaIdMenuGiorno.Count, menu.countMenuGiornoAttivi)
        Assert.Equal("Menu pranzo", menu.DescrizioniMenuGiorno(k))
        Assert.True(menu.UsaPrezziDefinitiNelMenu(k))
        Assert.True(menu.ApplicaRegoleValidazione(k))
        Assert.True(menu.ApplicaPrezzoAVariazione_Aggiunta(k))
        Assert.False(menu.ApplicaPrezzoAVariazione_Diminuzione(k))

        ' the first menu read has set 1, every later one set 2
        Dim gruppo As Integer = If(k = 0, 1, 2)
        Dim piatto As Pietanza = menu.GetListaArticoliMenuGiorno(gruppo).First(Function(p) p.getIdPietanza() = 7001)
        Assert.Equal(5.5, piatto.PrezzoMenuGiorno)
        Assert.Equal(5.5, CType(menu, EasyPDA_SQL.Due.EasyPDA.BO.Due_MenuDelGiorno).GetPrezzo(gruppo, 7001))
        Assert.Equal(0, CType(menu, EasyPDA_SQL.Due.EasyPDA.BO.Due_MenuDelGiorno).GetPrezzo(gruppo, 7002))
        Dim regola As RegolaValidazioneMenuDelGiorno = menu.GetListaRegoleValidazione(gruppo).First(Function(r) r.IdGruppoCategoria = 7010)
        Assert.Equal(2D, regola.QuantitaMassima)
    End Sub

End Class
