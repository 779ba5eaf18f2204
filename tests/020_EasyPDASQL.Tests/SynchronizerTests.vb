Imports EasyPDA_BO
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports Xunit

Public Class SynchronizerTests

    Public Sub New()
        EnsureReady()
    End Sub

    <Fact>
    Public Sub Execute_RebuildsEveryTableFromTheServer_AndLeavesNoLocalOrder()
        Dim started As Integer = -1
        Dim completed As New List(Of String)
        Dim ended As Boolean = False
        ExecuteOnServer("UPDATE PIZ_tabPietanze SET Descrizione = 'Margherita DOP' WHERE idPietanza = 7001")
        Due_OrderManDAL.ExecuteLocalNonQuery("INSERT INTO PIZ_tabComande (id, idComanda, idTavolo, idSala, Riga) VALUES (9999, 9999, 7002, 7001, 1)")
        Try
            Using sync As New Due_DbSynchronizer(True, ServerConnectionString())
                AddHandler sync.StartSincronization, Sub(n) started = n
                AddHandler sync.SincronizationTableComplete, Sub(t) completed.Add(t)
                AddHandler sync.EndSincronization, Sub() ended = True
                sync.Execute()
            End Using
            Assert.Equal(21, started)
            Assert.Equal(21, completed.Count)
            Assert.True(ended)
            Assert.Equal("Margherita DOP", CStr(LocalScalar("SELECT Descrizione FROM PIZ_tabPietanze WHERE idPietanza = 7001")))
            Assert.Equal(0, CInt(LocalScalar("SELECT COUNT(*) FROM PIZ_tabComande")))
            ' the handheld-only columns of the order table
            Assert.Equal(0, CInt(LocalScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE statoComandaPDA IS NOT NULL OR comandaSincronizzataConServer <> 0")))
        Finally
            ExecuteOnServer("UPDATE PIZ_tabPietanze SET Descrizione = 'Margherita' WHERE idPietanza = 7001")
        End Try
    End Sub

    <Fact>
    Public Sub AggiornaCategorie_LoadsCategoriesDishesCoversAndVariations()
        Dim pizze As Categoria = Due_DataContext.Categorie.GetListaCategorieClone().First(Function(c) c.getId() = 7001)
        Assert.Equal("Pizze", pizze.getDescrizione())
        Assert.Equal(2, Due_DataContext.Categorie.getTurnoFromId(7001))
        Assert.Equal(New Integer() {7001, 7002}, pizze.GetListaArticoliArray().Select(Function(p) p.getIdPietanza()).ToArray())
        Assert.Equal(6.5, Due_DataContext.Categorie.FindPietanzaById(7001).getPrezzo(1))
        ' category 1 holds the covers, apart from the menu
        Assert.Equal(1, Due_DataContext.CategoriaCoperti.getId())
        Assert.Null(Due_DataContext.Categorie.FindPietanzaById(7000))
        Dim tipo As TipologiaVariazione = Due_DataContext.TipologieVariazioni.GetCategorieVariazioniArray().First(Function(t) t.getTipoVariazione() = 7001)
        Assert.Equal("mozzarella", tipo.getListaVariazioni()(0).getDescrizione())
        Assert.Equal(0.5, Due_OrderManDAL.GetVariazioneById(7001).getPrezzo(1, Variazione.kTipoVariazione.Diminuzione))
    End Sub

    <Fact>
    Public Sub AggiornaCategorie_ASecondLoad_GivesEachDishAndVariationOnce()
        Using bar As New Global.Due.CF.Components.Due_ProgressBar()
            Assert.True(Due_OrderManDAL.AggiornaCategorie(bar))
        End Using
        Dim pizze As Categoria = Due_DataContext.Categorie.GetListaCategorieClone().First(Function(c) c.getId() = 7001)
        Assert.Equal(New Integer() {7001, 7002}, pizze.GetListaArticoliArray().Select(Function(p) p.getIdPietanza()).ToArray())
        Assert.Equal(1, Due_DataContext.TipologieVariazioni.GetCategorieVariazioniArray().Count(Function(t) t.getTipoVariazione() = 7001))
    End Sub

    <Fact>
    Public Sub Login_ComparesTheTypedPasswordEncryptedWithTheUsersTable()
        ' as the login screen does: the stored password is the encrypted one
        Dim salvata As String = CStr(LocalScalar("SELECT Pwd FROM tabUtenti WHERE Nome = 'Mario'"))
        Assert.Equal(salvata, EasyPDA_Utils.Due_CryptoUtils.EnCryptEx("1234", EasyPDA_Utils.Due_CryptoUtils.key))
        Assert.NotEqual(salvata, EasyPDA_Utils.Due_CryptoUtils.EnCryptEx("1235", EasyPDA_Utils.Due_CryptoUtils.key))
        Assert.Equal("1234", EasyPDA_Utils.Due_CryptoUtils.DeCryptEx(salvata, EasyPDA_Utils.Due_CryptoUtils.key))
    End Sub

    <Fact>
    Public Sub SettingsTable_GivesTheStoredValueOrTheDefault()
        Dim settings As New EasyPDA_SQL.Due_SettingsHandler
        Assert.Equal("SEC", settings.GetSiglaTurno(2))
        Assert.Equal("T3", settings.GetSiglaTurno(3))
        Assert.Equal("PV", settings.GetSiglaTurno(0))
    End Sub

End Class
