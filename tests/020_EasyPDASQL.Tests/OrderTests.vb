Imports EasyPDA_Environment
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports Xunit

Public Class OrderTests

    Private Const Sala As Integer = 7001
    Private Const Tavolo As Integer = 7001

    Public Sub New()
        EnsureReady()
        EasyPDAGlobal.idUtenteGlobal = 7001
        EasyPDAGlobal.NomePalmare = "PDA-TEST"
        ExecuteOnServer("DELETE FROM PIZ_tabComande WHERE idTavolo = " & Tavolo)
        Due_OrderManDAL.ClearComandaLocale(Sala, Tavolo)
    End Sub

    ' A dish and a variation on it, as the order screen writes them into the local order.
    Private Sub OrdinaMargheritaConMozzarella(ByVal qta As Integer)
        Dim idComanda As Integer = 0
        Dim riga As Integer = Due_OrderManDAL.riga(Tavolo, Sala, idComanda)
        Dim id As Integer = Due_OrderManDAL.NewIdComanda()
        Due_OrderManDAL.ExecuteLocalNonQuery("INSERT INTO PIZ_TabComande(nonFiscale,formato,turnoPreModifica,ora,rigaStampabile,menuFisso,modificato,isOmaggio,bloccata,segnalazione,idListino,id,Eliminato,variazione,idVariazione,Stampa,idTipoComanda,idComanda,idTavolo,idSala,Riga,Ordinamento,idArticolo,Cat,Descrizione,Qta,Prezzo,Totale,Aiva,Iva,Imponibile,idUtente,Turno,comandaSincronizzataConServer) VALUES (" &
            "0,-1,1,'" & Due_DatabaseFormattingUtils.FormatDateForSQLCE() & "',1,0,0,0,0,1,1," & id & ",0,0,0,0,0," & idComanda & "," & Tavolo & "," & Sala & "," & riga & "," & riga * 1000 & ",7001,7001,'Margherita'," & qta & ",6.5,6.5,10,0.59,5.91,7001,1,0)")
        Due_OrderManDAL.ExecuteLocalNonQuery("INSERT INTO PIZ_TabComande(turno,idListino,id,Eliminato,idTipoComanda,Variazione,idVariazione,idComanda,idTavolo,idSala,Riga,Ordinamento,idArticolo,Cat,Descrizione,Qta,Prezzo,Totale,Aiva,Iva,Imponibile,idUtente,TipoVariazione,comandaSincronizzataConServer) VALUES (" &
            "1,1," & id + 1 & ",0,0,1," & riga & "," & idComanda & "," & Tavolo & "," & Sala & "," & riga + 1 & "," & riga * 1000 + 1 & ",7001,7001,'+mozzarella',1,1.5,1.5,1.36,10,0.14,7001,1,0)")
    End Sub

    <Fact>
    Public Sub OrderSentToTheServer_IsReadBackOnTheHandheld()
        OrdinaMargheritaConMozzarella(2)

        Dim idComandaServer, indiceMessaggio As Integer
        Dim accodata As Boolean
        Assert.True(Due_OrderManDAL.InviaComandaAServer(Tavolo, Sala, False, idComandaServer, accodata, indiceMessaggio, True))
        Assert.False(accodata)
        Assert.True(idComandaServer > 0)
        ' the print request for the printer server, from this handheld
        Assert.Equal("STAMPACONF", CStr(ServerScalar("SELECT TipoMessaggio FROM piz_Messaggi WHERE id = " & indiceMessaggio)))
        Assert.Equal("PDA-TEST", CStr(ServerScalar("SELECT UtenteMittente FROM piz_Messaggi WHERE id = " & indiceMessaggio)))
        ' the variation row belongs to the dish row on the server too
        Dim rigaPietanza As Integer = CInt(ServerScalar("SELECT Riga FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 0"))
        Assert.Equal(rigaPietanza, CInt(ServerScalar("SELECT idVariazione FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 1")))
        Assert.Equal(0, CInt(LocalScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 7001")))

        Dim esisteLocale, problemaRete, modificare As Boolean
        Assert.True(Due_OrderManDAL.RecuperaComandaServer(Sala, Tavolo, esisteLocale, problemaRete, modificare))
        Assert.False(esisteLocale)
        Assert.False(problemaRete)
        Assert.Equal(2, CInt(LocalScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 7001 AND comandaSincronizzataConServer = 1")))
        Assert.Equal(2.0, CDbl(LocalScalar("SELECT Qta FROM PIZ_tabComande WHERE idTavolo = 7001 AND Descrizione = 'Margherita'")))
    End Sub

    <Fact>
    Public Sub ModifiedOrder_ReplacesTheServerCopy_OnlyWhenItCameFromTheServer()
        OrdinaMargheritaConMozzarella(1)
        Dim idComandaServer, indiceMessaggio As Integer
        Dim accodata As Boolean
        Assert.True(Due_OrderManDAL.InviaComandaAServer(Tavolo, Sala, False, idComandaServer, accodata, indiceMessaggio, False))

        ' read back, one more pizza, sent as a change: the server order is replaced, not doubled
        Dim esisteLocale, problemaRete, modificare As Boolean
        Assert.True(Due_OrderManDAL.RecuperaComandaServer(Sala, Tavolo, esisteLocale, problemaRete, modificare))
        Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_tabComande SET Qta = 3 WHERE idTavolo = 7001 AND Descrizione = 'Margherita'")
        Assert.True(Due_OrderManDAL.InviaComandaAServer(Tavolo, Sala, True, idComandaServer, accodata, indiceMessaggio, False))
        Assert.Equal(2, CInt(ServerScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 7001")))
        Assert.Equal(3.0, CDbl(ServerScalar("SELECT Qta FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 0")))

        ' a change written on the handheld alone (not read from the server) is added beside the server rows
        OrdinaMargheritaConMozzarella(1)
        Assert.True(Due_OrderManDAL.InviaComandaAServer(Tavolo, Sala, True, idComandaServer, accodata, indiceMessaggio, False))
        Assert.Equal(4, CInt(ServerScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 7001")))
    End Sub

    <Fact>
    Public Sub ChangedRow_KeepsAHalfQuantity_UnderAnItalianCulture()
        OrdinaMargheritaConMozzarella(1)
        Dim riga As Integer = CInt(LocalScalar("SELECT Riga FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 0"))
        Dim idComanda As Integer = CInt(LocalScalar("SELECT idComanda FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 0"))
        Dim culture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("it-IT")
        Try
            Assert.True(Due_OrderManDAL.ModificaPietanza(idComanda, Tavolo, Sala, riga, "Margherita", 1.5, 6.5, 10, 7001, "", False, -1, 1))
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(1.5, CDbl(LocalScalar("SELECT Qta FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 0")))
    End Sub

    <Fact>
    Public Sub ChangedRow_KeepsAnApostropheInItsDescription()
        OrdinaMargheritaConMozzarella(1)
        Dim riga As Integer = CInt(LocalScalar("SELECT Riga FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 0"))
        Dim idComanda As Integer = CInt(LocalScalar("SELECT idComanda FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 0"))
        Assert.True(Due_OrderManDAL.ModificaPietanza(idComanda, Tavolo, Sala, riga, "Pizza dell'oste", 1, 6.5, 10, 7001, "", False, -1, 1))
        Assert.Equal("Pizza dell'oste", CStr(LocalScalar("SELECT Descrizione FROM PIZ_tabComande WHERE idTavolo = 7001 AND Variazione = 0")))
    End Sub

    <Fact>
    Public Sub QueuedOrder_IsCountedAsSuspended()
        OrdinaMargheritaConMozzarella(1)
        Dim prima As Integer = Due_OrderManDAL.GetCountComandeSospeseLocali()
        Assert.True(Due_OrderManDAL.AccodaComandaLocale(Tavolo, False))
        Assert.Equal(prima + 1, Due_OrderManDAL.GetCountComandeSospeseLocali())
        Assert.Equal(prima + 1, EasyPDAGlobal.countComandeSospese)
        Assert.True(Due_OrderManDAL.ClearComandaLocale(Sala, Tavolo))
        Assert.Equal(prima, Due_OrderManDAL.GetCountComandeSospeseLocali())
    End Sub

End Class
