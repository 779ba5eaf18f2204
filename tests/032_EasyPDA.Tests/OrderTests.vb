Imports EasyPDA_Environment
Imports Xunit

''' <summary>
''' Order entry (FormComanda) opened as the workflow opens it after the login, for a table of the test's room.
''' </summary>
<Collection("Handheld")>
Public Class OrderTests

    Public Sub New()
        Handheld.Login()
        Handheld.ClearTables()
    End Sub

    <Fact>
    Public Sub AnOrderTakenAtATableChosenInItsRoomReachesTheServerWithItsPrintRequest()
        ' the room screen: room Veranda, table V1, "Accedi"
        Assert.Empty(EnterFromRoom(Handheld.IdTavolo))
        Assert.Equal(Due_NavigationState.Comanda, Due_NavigationWorkFlow.State)
        Assert.Equal(Handheld.IdTavolo, Due_NavigationHandler.IdTavolo)
        Assert.Equal(Handheld.IdSala, Due_NavigationHandler.IdSala)
        ' the table is in use on the server while the order is taken
        Assert.Equal(-1, CInt(Handheld.ServerScalar("SELECT OnWorking FROM PIZ_tabTavoli WHERE idTavolo = 6001")))

        ' the order screen, as the workflow opens it for that table
        Dim boxes As List(Of String) = Handheld.Drive(Of FormComanda)(
            AddressOf Due_NavigationHandler.OpenComandaGui,
            Sub(f)
                ' a dish from its category, then a variation on it by code
                Handheld.TapCategory(f, Handheld.IdCategoria)
                Assert.True(CBool(Handheld.CallPrivate(f, "inserisciArticoloById", Handheld.IdMargherita)))
                Handheld.SelectDish(f, Handheld.IdMargherita)
                Handheld.Ctl(f, "txtCodice").Text = CStr(Handheld.IdVariazione)
                Handheld.Tap(Handheld.Ctl(f, "VarCodiceAggiunta"))
                ' the dish's quantity up by one from the order list
                Handheld.SelectDish(f, Handheld.IdMargherita)
                Handheld.Ctl(f, "txtVisoreBold").Text = ""
                Handheld.Tap(Handheld.Ctl(f, "cmdAggiungi"))
                ' a second dish, deleted again
                Handheld.TapCategory(f, Handheld.IdCategoria)
                Assert.True(CBool(Handheld.CallPrivate(f, "inserisciArticoloById", Handheld.IdDiavola)))
                Handheld.SelectDish(f, Handheld.IdDiavola)
                Handheld.Tap(Handheld.Ctl(f, "cmdElimina"))
                ' send and print
                Handheld.Tap(Handheld.Ctl(f, "cmdStampa"))
            End Sub)

        Assert.True(Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo, "state " & Due_NavigationWorkFlow.State.ToString() & " boxes: " & String.Join(" | ", boxes))
        Dim righe As Integer = CInt(Handheld.ServerScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 6001"))
        Assert.True(righe = 2, "rows on the server: " & righe & " boxes: " & String.Join(" | ", boxes))
        Assert.Equal(2.0, CDbl(Handheld.ServerScalar("SELECT Qta FROM PIZ_tabComande WHERE idTavolo = 6001 AND idArticolo = 6001 AND (variazione = 0 OR variazione IS NULL)")))
        Assert.Equal(1, CInt(Handheld.ServerScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 6001 AND variazione = 1")))
        Assert.Equal(0, CInt(Handheld.ServerScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 6001 AND idArticolo = 6002")))
        Assert.True(CInt(Handheld.ServerScalar("SELECT COUNT(*) FROM piz_Messaggi WHERE idTavolo = 6001 AND idSala = 6001 AND TipoMessaggio = 'STAMPACONF'")) = 1)
        Assert.Equal(0, CInt(Handheld.ServerScalar("SELECT OnWorking FROM PIZ_tabTavoli WHERE idTavolo = 6001")))
    End Sub

    ''' <summary>The room screen as the workflow opens it: room Veranda, the table's button, "Accedi".</summary>
    Private Function EnterFromRoom(ByVal idTavolo As Integer) As List(Of String)
        Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
        Return Handheld.Drive(Of frmSelezioneTavolo)(
            AddressOf Due_NavigationHandler.OpenSelezioneTavoloGUI,
            Sub(t)
                Dim grdSale As Resco.Controls.SmartGrid.SmartGrid = CType(Handheld.Ctl(t, "grdSale"), Resco.Controls.SmartGrid.SmartGrid)
                grdSale.ActivateCell(0, Array.IndexOf(CType(Handheld.GetField(t, "sale"), Integer()), Handheld.IdSala))
                Handheld.CallPrivate(t, "grdSale_CellClick", grdSale, Nothing)
                Dim pulsante As Integer = Array.IndexOf(CType(Handheld.GetField(t, "_Tavoli"), Integer()), idTavolo)
                Dim colonne As Integer = CInt(Handheld.GetField(t, "numeroPulsantiTavolo"))
                CType(Handheld.Ctl(t, "grdTavoli"), Resco.Controls.SmartGrid.SmartGrid).ActivateCell(pulsante \ colonne, pulsante Mod colonne)
                Handheld.Tap(Handheld.Ctl(t, "AccediTavoloBT"))
            End Sub)
    End Function

    <Fact>
    Public Sub CoversEnteredForTheTableAreSavedInItsOrder()
        Due_NavigationHandler.IdSala = Handheld.IdSala
        Due_NavigationHandler.IdTavolo = Handheld.IdTavoloLibero
        Dim boxes As List(Of String) = Handheld.Drive(Of FormComanda)(
            AddressOf Due_NavigationHandler.OpenComandaGui,
            Sub(f)
                Handheld.Tap(Handheld.Ctl(f, "cmdCoperti"))
                Handheld.Tap(Handheld.Ctl(f, "cmdStampa"))
            End Sub,
            alongside:=Handheld.WhenOpen(Of frmInserimentoCopertiTavolo)(
                Sub(c)
                    Dim lista As Resco.Controls.SmartGrid.SmartGrid = CType(Handheld.Ctl(c, "lstCoperti"), Resco.Controls.SmartGrid.SmartGrid)
                    Dim riga As Integer = CType(Handheld.GetField(c, "m_idCoperti"), IList).IndexOf(6000)
                    lista.Cells(riga, 0).Selected = True
                    Handheld.Ctl(c, "txtVisoreBold").Text = "3"
                    Handheld.Tap(Handheld.Ctl(c, "cmdAggiungiCoperto"))
                End Sub))

        Assert.True(CInt(Handheld.ServerScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 6002 AND idArticolo = 6000")) = 1, "boxes: " & String.Join(" | ", boxes))
        Assert.Equal(3.0, CDbl(Handheld.ServerScalar("SELECT Qta FROM PIZ_tabComande WHERE idTavolo = 6002 AND idArticolo = 6000")))
    End Sub

    ''' <summary>The order screen for the free table V2, as the workflow opens it; script runs once it shows.</summary>
    Private Function OnTableV2(ByVal script As Action(Of FormComanda)) As List(Of String)
        Due_NavigationHandler.IdSala = Handheld.IdSala
        Due_NavigationHandler.IdTavolo = Handheld.IdTavoloLibero
        Return Handheld.Drive(Of FormComanda)(AddressOf Due_NavigationHandler.OpenComandaGui, script)
    End Function

    Private Function LocalRows(ByVal where As String) As Integer
        Return CInt(Handheld.LocalScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 6002 AND " & where))
    End Function

    <Fact>
    Public Sub TheVariationsPanelListsTheTypesVariationsAndAddsTheOneTapped()
        Dim aggiunte As Integer = -1
        Dim boxes As List(Of String) = OnTableV2(
            Sub(f)
                Handheld.TapCategory(f, Handheld.IdCategoria)
                Assert.True(CBool(Handheld.CallPrivate(f, "inserisciArticoloById", Handheld.IdMargherita)))
                Handheld.SelectDish(f, Handheld.IdMargherita)
                Handheld.Tap(Handheld.Ctl(f, "cmdVariazioni"))
                Dim grid As Resco.Controls.SmartGrid.SmartGrid = CType(Handheld.Ctl(f, "grdVariazioni"), Resco.Controls.SmartGrid.SmartGrid)
                Assert.Equal("bufala", grid.Cells(0, 0).Text)
                grid.ActivateCell(0, 0)
                Handheld.CallPrivate(f, "grdVariazioni_CellClick", grid, New Resco.Controls.SmartGrid.CellEventArgs(grid.SelectedCell))
                Handheld.Tap(Handheld.Ctl(f, "cmdAggiungiVariazione"))
                aggiunte = LocalRows("variazione = 1 AND idArticolo = 6001 AND Descrizione = '+bufala'")
            End Sub)
        Assert.True(aggiunte = 1, "boxes: " & String.Join(" | ", boxes))
    End Sub

    <Fact>
    Public Sub TheCodeFramesDishButtonAddsTheDishOfTheTypedCode()
        Dim righe As Integer = -1
        Dim boxes As List(Of String) = OnTableV2(
            Sub(f)
                Handheld.TapCategory(f, Handheld.IdCategoria)
                Handheld.MenuCommand(f, "MenuItem19").PerformClick()
                Handheld.Ctl(f, "txtCodice").Text = "DIA6"
                Handheld.Tap(Handheld.Ctl(f, "AggiungiPerCodiceBTN"))
                Handheld.Ctl(f, "txtCodice").Text = "NOPE"
                Handheld.Tap(Handheld.Ctl(f, "AggiungiPerCodiceBTN"))
                Assert.Equal("", Handheld.Ctl(f, "txtCodice").Text)
                righe = LocalRows("idArticolo = 6002")
            End Sub)
        Assert.True(righe = 1, "boxes: " & String.Join(" | ", boxes))
        Assert.Equal({"Codice non valido"}, boxes)
    End Sub

    Private Function LocalTotale(ByVal idArticolo As Integer) As Double
        Return CDbl(Handheld.LocalScalar("SELECT Totale FROM PIZ_tabComande WHERE idTavolo = 6002 AND idArticolo = " & idArticolo & " AND (variazione = 0 OR variazione IS NULL)"))
    End Function

    <Fact>
    Public Sub ADishEnteredWithATypedQuantityStoresItsLineTotal()
        Dim margherita As Double = -1
        Dim diavola As Double = -1
        Dim boxes As List(Of String) = OnTableV2(
            Sub(f)
                Handheld.TapCategory(f, Handheld.IdCategoria)
                ' two Margherita tapped in the dish grid, three Diavola by their id
                Dim grid As Resco.Controls.SmartGrid.SmartGrid = CType(Handheld.Ctl(f, "grdPietanze"), Resco.Controls.SmartGrid.SmartGrid)
                Dim cella As Integer = Enumerable.Range(0, grid.Columns.Count).First(Function(c) grid.Cells(0, c).Text = "Margherita V")
                grid.ActivateCell(0, cella)
                Handheld.Ctl(f, "txtVisoreBold").Text = "2"
                Handheld.CallPrivate(f, "inserisciArticoloFromGridPietanze")
                Handheld.Ctl(f, "txtVisoreBold").Text = "3"
                Assert.True(CBool(Handheld.CallPrivate(f, "inserisciArticoloById", Handheld.IdDiavola)))
                margherita = LocalTotale(Handheld.IdMargherita)
                diavola = LocalTotale(Handheld.IdDiavola)
            End Sub)
        Assert.True(margherita = 13.0, "Margherita total " & margherita & " boxes: " & String.Join(" | ", boxes))
        Assert.Equal(24.0, diavola)
    End Sub

    <Fact>
    Public Sub EveryVariationOfADishFollowsItsNewQuantity()
        Dim variazioni As Integer = -1
        Dim aggiornate As Integer = -1
        Dim boxes As List(Of String) = OnTableV2(
            Sub(f)
                Handheld.TapCategory(f, Handheld.IdCategoria)
                Assert.True(CBool(Handheld.CallPrivate(f, "inserisciArticoloById", Handheld.IdMargherita)))
                ' double bufala: the variation added twice by its code
                For k As Integer = 1 To 2
                    Handheld.SelectDish(f, Handheld.IdMargherita)
                    Handheld.Ctl(f, "txtCodice").Text = CStr(Handheld.IdVariazione)
                    Handheld.Tap(Handheld.Ctl(f, "VarCodiceAggiunta"))
                Next
                variazioni = LocalRows("variazione = 1")
                ' the dish's quantity up by one from the order list
                Handheld.SelectDish(f, Handheld.IdMargherita)
                Handheld.Ctl(f, "txtVisoreBold").Text = ""
                Handheld.Tap(Handheld.Ctl(f, "cmdAggiungi"))
                aggiornate = LocalRows("variazione = 1 AND qta = 2")
            End Sub)
        Assert.True(variazioni = 2, "variations: " & variazioni & " boxes: " & String.Join(" | ", boxes))
        Assert.Equal(2, aggiornate)
    End Sub

    <Fact>
    Public Sub ABillAskedForTheTablesOrderSendsItAsABillOfTheTill()
        ' table V2 holds a printed order on the server; V1 is empty
        Handheld.ExecuteOnServer("UPDATE PIZ_tabTavoli SET stato = 2 WHERE idTavolo = 6002;" &
            "INSERT INTO PIZ_tabComande (id, idComanda, idTavolo, idSala, Riga, Ordinamento, idArticolo, Cat, Descrizione, Qta, Prezzo, Totale, Stampa, Eliminato, variazione, nonFiscale, bloccata, isOmaggio) VALUES (600021, 60021, 6002, 6001, 1, 1000, 6001, 6001, 'Margherita V', 1, 5, 5, 1, 0, 0, 0, 0, 0);" &
            "INSERT INTO PIZ_tabComande (id, idComanda, idTavolo, idSala, Riga, Ordinamento, idArticolo, Cat, Descrizione, Qta, Prezzo, Totale, Stampa, Eliminato, variazione, nonFiscale, bloccata, isOmaggio) VALUES (600022, 60021, 6002, 6001, 2, 2000, 6002, 6001, 'Diavola V', 1, 5, 5, 1, 0, 0, 0, 0, 0)")
        ' each table entered from the room screen, the bill asked for at once
        Dim askAtOnce As Action(Of FormComanda) = Sub(f) Handheld.MenuCommand(f, "MenuItem10").PerformClick()
        EnterFromRoom(Handheld.IdTavolo)
        Assert.Equal({"Impossibile richiedere il conto. Comanda vuota."}, Handheld.Drive(Of FormComanda)(AddressOf Due_NavigationHandler.OpenComandaGui, askAtOnce))
        EnterFromRoom(Handheld.IdTavoloLibero)
        Dim boxes As List(Of String) = Handheld.Drive(Of FormComanda)(AddressOf Due_NavigationHandler.OpenComandaGui, askAtOnce)
        Dim idComanda As Object = Handheld.ServerScalar("SELECT idComanda FROM PIZ_tabContiPDA WHERE idTavoloOrigine = 6002 AND idSalaOrigine = 6001")
        Assert.True(idComanda IsNot Nothing, "boxes: " & String.Join(" | ", boxes))
        Assert.Equal(1, CInt(Handheld.ServerScalar("SELECT hasRichiestaConto FROM PIZ_tabTavoli WHERE idTavolo = 6002")))
        ' the order's rows, as the split bill reads them
        Assert.Equal(2, CInt(Handheld.ServerScalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idComanda = " & CInt(idComanda) & " AND isOmaggio = 0 AND nonFiscale = 0")))
    End Sub

End Class
