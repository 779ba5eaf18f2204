Imports System.Data.SqlServerCe
Imports Resco.Controls.SmartGrid
Imports Due.Utils
Imports Due.Data
Imports EasyPDA_SQL
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_BO
Imports EasyPDA_Settings
Imports EasyPDA_Security
Imports EasyPDA_NET.Due.NET

''' <summary>
''' The order screen's own members: the table it works on, its opening, the order grid, the
''' categories and dishes, the shift and the ways out (back to the tables, print, delete).
''' </summary>
Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form

#Region "Tipi"

    ''' <summary>
    ''' The two layouts of grdPietanze: the 4x4 favourites or the dish/order list.
    ''' </summary>
    Private Enum kGridPietanze
        kPreferiti
        kComanda
    End Enum

    ''' <summary>
    ''' What a cell of grdCategorie stands for: a category or a menu of the day.
    ''' </summary>
    Private Class ElementoGriglia

        Public Enum TipoElementoGriglia
            Categoria
            MenuDelGiorno
        End Enum

        Public Tipo As TipoElementoGriglia
        Public Id As Integer
        Public Descrizione As String

        Public Sub New(ByVal tipo As TipoElementoGriglia, ByVal id As Integer, ByVal descrizione As String)
            Me.Tipo = tipo
            Me.Id = id
            Me.Descrizione = descrizione
        End Sub

        Public Overrides Function ToString() As String
            Return Descrizione
        End Function
    End Class

#End Region

#Region "Proprietà"

    Public Property IdSala() As Integer
        Get
            Return _idsala
        End Get
        Set(ByVal value As Integer)
            _idsala = value
        End Set
    End Property

    Public Property IdTavolo() As Integer
        Get
            Return _idtavolo
        End Get
        Set(ByVal value As Integer)
            _idtavolo = value
        End Set
    End Property

    Public Property NomeSala() As String
        Get
            Return lblSala.Text
        End Get
        Set(ByVal value As String)
            lblSala.Text = value
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' True when the table's order came from the server and is being changed.
    ''' </summary>
    Public Property Modifica() As Boolean
        Get
            Return _modifica
        End Get
        Set(ByVal value As Boolean)
            _modifica = value
        End Set
    End Property

    Private ReadOnly Property RiepilogoComandaForm() As frmVisualizzazione
        Get
            If _lazyRiepilogoComandaForm Is Nothing OrElse _lazyRiepilogoComandaForm.IsDisposed Then
                _lazyRiepilogoComandaForm = New frmVisualizzazione
            End If
            Return _lazyRiepilogoComandaForm
        End Get
    End Property

    Private ReadOnly Property CopertiForm() As frmInserimentoCopertiTavolo
        Get
            If _lazyInserimentoCopertiForm Is Nothing OrElse _lazyInserimentoCopertiForm.IsDisposed Then
                _lazyInserimentoCopertiForm = New frmInserimentoCopertiTavolo
            End If
            Return _lazyInserimentoCopertiForm
        End Get
    End Property

#End Region

#Region "Apertura"

    ''' <summary>
    ''' One-time layout: sizes from the settings, grid columns and styles, the panels, the
    ''' shifts and the buttons the designer does not join.
    ''' </summary>
    Private Sub FormComanda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            _numeroColonnePietanze = Math.Max(1, SettingsHandler.Settings.GetInt("numeroColonnePietanze"))
            _numeroColonneCategorie = Math.Max(1, SettingsHandler.Settings.GetInt("numeroColonneCategorie"))
            _rowCategorieHeight = SettingsHandler.Settings.GetInt("AltezzaRigaCategoria")
            _rowPietanzeHeight = SettingsHandler.Settings.GetInt("AltezzaRigaPietanza")
            _altezzaGrdCategorie = SettingsHandler.Settings.GetInt("AltezzaGrigliaCategoria")
            _fontCategorieHeight = SettingsHandler.Settings.GetInt("AltezzaFontCategorie")
            _fontPietanzeHeight = SettingsHandler.Settings.GetInt("AltezzaFontPietanze")
            _insertDirettoPietanze = SettingsHandler.Settings.GetBool("insertDirettoPietanze")

            If _altezzaGrdCategorie > 0 Then DisponiComponenti()
            If _fontCategorieHeight > 0 Then grdCategorie.Font = New Font(grdCategorie.Font.FontFamily, _fontCategorieHeight, FontStyle.Bold)
            If _fontPietanzeHeight > 0 Then grdPietanze.Font = New Font(grdPietanze.Font.FontFamily, _fontPietanzeHeight, FontStyle.Regular)

            CaricaStiliGriglie()

            _frames = New List(Of Control)
            _frames.Add(frameArticoli)
            _frames.Add(frameCodici)
            _frames.Add(frameVariazioni)
            _frames.Add(frameIngredienti)
            _frames.Add(frameTurni)

            _settingsHandler = New Due_SettingsHandler
            _turni = New List(Of Due_Turno)
            frameTurni.Items.Clear()
            For i As Integer = 1 To 5
                _turni.Add(New Due_Turno(i, _settingsHandler.GetSiglaTurno(i), _settingsHandler.GetDescrizioneTurno(i)))
                frameTurni.Items.Add(_settingsHandler.GetDescrizioneTurno(i))
            Next
            _turni.Add(New Due_Turno(0, _settingsHandler.GetSiglaTurno(0), _settingsHandler.GetDescrizioneTurno(0)))
            frameTurni.Items.Add(_settingsHandler.GetDescrizioneTurno(0))

            _halfPortionPrefix = "1/2 "
            _quarterPortionPrefix = "1/4 "

            creaMenuFormatiPietanza()
            InizializzaGridIngredienti()
            ' The print menu's own entries above its separator: all, custom print (frmStampa), empty order.
            mnuPrintAll = New MenuItem With {.Text = "Stampa tutto"}
            mnuPrintPers = New MenuItem With {.Text = "Stampa personalizzata..."}
            MenuSvuota = New MenuItem With {.Text = "Svuota comanda"}
            MenuItem2.MenuItems.Add(0, mnuPrintAll)
            MenuItem2.MenuItems.Add(1, mnuPrintPers)
            MenuItem2.MenuItems.Add(2, MenuSvuota)
            ' The variations are laid out as the dishes are (comboVariazioni_SelectedIndexChanged).
            Due_RescoGridUtils.CreateColumns(grdVariazioni, _numeroColonnePietanze)

            ' Handlers of the buttons the designer creates without joining them.
            AddHandler cmdNonStampare.Click, AddressOf cmdNonStampare_Click
            AddHandler cmdTurnoCorrente.Click, AddressOf cmdTurnoCorrente_Click
            AddHandler cmdRicercaTutteCategorie.Click, AddressOf cmdRicercaTutteCategorie_Click
            AddHandler cmdRicerca.Click, AddressOf cmdRicerca_Click
            AddHandler cmdClear.Click, AddressOf cmdClear_Click
            AddHandler cmdCoperti.Click, AddressOf cmdCoperti_Click
            AddHandler cmdNuovaRiga.Click, AddressOf cmdNuovaRiga_Click
            AddHandler cmdAggiungiVarDim.Click, AddressOf cmdAggiungiVarDim_Click
            AddHandler cmdAggiungiVariazione.Click, AddressOf cmdAggiungiVariazione_Click
            AddHandler cmdNascondiVariazioni.Click, AddressOf cmdNascondiVariazioni_Click_1
            AddHandler cmdRicercaVariazioni.Click, AddressOf cmdRicercaVariazioni_Click
            AddHandler cmdClearRicercaVariazioni.Click, AddressOf cmdClearRicercaVariazioni_Click
            AddHandler VarCodiceAggiunta.Click, AddressOf VarCodiceAggiunta_Click
            AddHandler VarCodiceDiminuzione.Click, AddressOf VarCodiceDiminuzione_Click
            AddHandler AggiungiPerCodiceBTN.Click, AddressOf ButtonEx10_Click
            AddHandler cmdAggiungiIngrediente.Click, AddressOf cmdAggiungiIngrediente_Click
            AddHandler cmdRimuoviIngrediente.Click, AddressOf cmdRimuoviIngrediente_Click
            AddHandler cmdRicercaPietanze_ingredienti.Click, AddressOf cmdRicercaPietanze_ingredienti_Click
            AddHandler cmdAggiungiPietanzaDaIngredienti.Click, AddressOf cmdAggiungiPietanzaDaIngredienti_Click
            AddHandler cmdClearIngredienti.Click, AddressOf cmdClearIngredienti_Click
            AddHandler cmdNascondiIngredienti.Click, AddressOf cmdNascondiIngredienti_Click
            AddHandler frameTurni.SelectedIndexChanged, AddressOf frameTurni_SelectedIndexChanged
            AddHandler Due_NumericKeyboard1.KeyClicked, AddressOf Due_NumericKeyboard1_KeyClicked_1
            AddHandler Due_NumericKeyboard1.NumberClicked, AddressOf Due_NumericKeyboard1_NumberClicked_1

            ShowFrame(frameArticoli, True)
        Catch ex As Exception
            _log.Error("FormComanda_Load: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen for the table set through IdSala/IdTavolo and reads the table's order
    ''' (rows, id, total); TimerApertura shows it once the screen shows.
    ''' </summary>
    Public Sub Initialize()
        _isFirstActivation = True
        _isClosingForm = False
        _comandaModificata = False
        _stampaEffettuata = False
        _nonStampare = False
        _isInPreferiti = False
        _isListaComandaVisibile = False
        _cercaInTutteLeCategorie = False
        _modIndiceListaArticoli = True
        _semaforoPulsanti = False
        _showInputPanel = True
        _idcomanda = 0
        _idriga = 0
        _qta = 0
        _indexMenuGiornoAttivo = -1
        _idCategoriaCorrente = -1
        _currentCategoriaForVariazione = -1
        _currentItemSelectedForVariazione = -1
        _listArticoliIndexStored = 0
        _listaDettaglioCurrentRowIndex = -1
        _lastPietRicercaInserita = -1
        _lastPreferitoPremuto = -1
        _lastCodiceRicercato = ""
        _ultimaPietanzaInserita = ""
        _hashIndici = New Collection
        _hashIndiciVariazioni = New Collection
        _ingredientiSelezionati = New Collection
        _vettArticoli = New List(Of Pietanza)
        _vettArticoliSaved = New List(Of Pietanza)
        ReDim _chiaviPulsantiPreferiti(15)
        ReDim _chiaviStilePulsantiPreferiti(15)
        FillDatagrid(False, _idtavolo, _idsala, False, True, False)

        _idListinoTavolo = Due_OrderManDAL.getIdListinoTavolo(_idtavolo)

        cmdNonStampare.Checked = False
        cmdAggiungi.Enabled = True
        cmdDiminuisci.Enabled = True
        cmdStampa.Enabled = True
        MenuItem1.Enabled = True
        MenuItem2.Enabled = True
        MenuItem3.Enabled = True
        MenuItem5.Enabled = True
        MenuItem3.Text = "Comanda"
        txtRicerca.Text = ""
        txtCodice.Text = ""
        txtVisoreIngredienti.Text = ""
        grdPietanze.Rows.Clear()
        ' The first opening comes before Load has listed the panels; Load shows the dishes then.
        If _frames IsNot Nothing Then ShowFrame(frameArticoli, True)
    End Sub

    ''' <summary>
    ''' First activation of an opening: loads the categories and shows the table's order that Initialize read.
    ''' </summary>
    Private Sub TimerApertura_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerApertura.Tick
        TimerApertura.Enabled = False
        Try
            CaricaCategorie()

            If _comandaDS.Rows.Count > 0 Then
                ' An order already on the table opens on its list.
                MostraListaComanda()
            ElseIf _idCategoriaCorrente > 0 Then
                aggiornaCategoria(_idCategoriaCorrente, False)
            End If

            _primoCaricamento = False
            txtVisoreBold.Focus()
        Catch ex As Exception
            _log.Error("TimerApertura_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

#Region "Turno"

    ''' <summary>
    ''' The shift the dishes go in: the first one (T1) for a new order.
    ''' </summary>
    Public Sub SetTurnoCorrenteDefault()
        SetTurnoCorrente(0)
    End Sub

    ''' <summary>
    ''' index is a position in the shift list (frameTurni).
    ''' </summary>
    Private Sub SetTurnoCorrente(ByVal index As Integer)
        If _turni Is Nothing OrElse index < 0 OrElse index >= _turni.Count Then
            _idTurnoAttivo = index + 1
            Return
        End If
        _idTurnoAttivo = _turni(index).Index
        cmdTurnoCorrente.ButtonText = _turni(index).ShortName
    End Sub

#End Region

#Region "Pulsanti quantità"

    Public Sub EnableIncreaseButton(ByVal enabled As Boolean)
        cmdAggiungi.Enabled = enabled
    End Sub

    Public Sub EnableDecreaseButton(ByVal enabled As Boolean)
        cmdDiminuisci.Enabled = enabled
    End Sub

#End Region

#Region "Griglie"

    ''' <summary>
    ''' The styles the cell handlers look up by name.
    ''' </summary>
    Private Sub CaricaStiliGriglie()
        If Not grdCategorie.Styles.Contains("CelleCategorie") Then
            grdCategorie.Styles.Add(NuovoStile("CelleCategorie", Color.LightSteelBlue, Color.Black))
            grdCategorie.Styles.Add(NuovoStile("CelleMenuGiorno", Color.Khaki, Color.Black))
            grdCategorie.Styles.Add(NuovoStile("CelleNeutro", Color.White, Color.Black))
        End If
        If Not grdPietanze.Styles.Contains("RigaVariazione") Then
            grdPietanze.Styles.Add(NuovoStile("RigaVariazione", Color.LightYellow, Color.DarkBlue))
            grdPietanze.Styles.Add(NuovoStile("RigaNonStampabile", Color.White, Color.Gray))
        End If
    End Sub

    Private Shared Function NuovoStile(ByVal nome As String, ByVal sfondo As Color, ByVal testo As Color) As Style
        Dim st As New Style
        st.Name = nome
        st.BackColor = sfondo
        st.ForeColor = testo
        Return st
    End Function

    ''' <summary>
    ''' One button style per colour pair the favourites use ("ST_back_fore").
    ''' </summary>
    Private Sub CaricaStiliPulsantiPreferiti()
        For i As Integer = 0 To Due_DataContext.Categorie.GetArticoliPreferitiCount() - 1
            Dim pref As PietanzaPreferita = Due_DataContext.Categorie.GetArticoloPreferitoByIndex(i)
            Dim nome As String = "ST_" & pref.GetColorePulsante() & "_" & pref.GetColoreTesto()
            If Not grdPietanze.Styles.Contains(nome) Then
                grdPietanze.Styles.Add(NuovoStile(nome, Color.FromArgb(pref.GetColorePulsante()), Color.FromArgb(pref.GetColoreTesto())))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Favourites take the whole area under the buttons; the list sits under the categories.
    ''' </summary>
    Private Sub PosizionaGridComanda(ByVal tipo As kGridPietanze)
        If tipo = kGridPietanze.kPreferiti Then
            grdCategorie.Visible = False
            grdPietanze.Top = grdCategorie.Top
        Else
            grdCategorie.Visible = True
            grdPietanze.Top = txtRicerca.Top + txtRicerca.Height
        End If
        grdPietanze.Height = frameArticoli.ClientSize.Height - grdPietanze.Top
    End Sub

    ''' <summary>
    ''' Fills grdCategorie with the categories and the active menus of the day.
    ''' </summary>
    Private Sub CaricaCategorie()
        Dim elementi As New List(Of ElementoGriglia)
        For i As Integer = 0 To Due_DataContext.Categorie.numeroCategorie() - 1
            Dim descr As String
            If EasyPDAGlobal.idLinguaUtente = 0 Then
                descr = Due_DataContext.Categorie.getDescrizioneBreve(i)
            Else
                descr = Due_DataContext.Categorie.GetCategoriaByIndex(i).GetDescrizioneShortLingua(EasyPDAGlobal.idLinguaUtente - 1)
            End If
            elementi.Add(New ElementoGriglia(ElementoGriglia.TipoElementoGriglia.Categoria, Due_DataContext.Categorie.getId(i), descr))
        Next
        If Due_DataContext.MenuDelGiorno IsNot Nothing Then
            For i As Integer = 0 To Due_DataContext.MenuDelGiorno.countMenuGiornoAttivi - 1
                ' Menus of the day are numbered from 1 (see UsaPrezzoMenuDelGiorno).
                elementi.Add(New ElementoGriglia(ElementoGriglia.TipoElementoGriglia.MenuDelGiorno, i + 1, Due_DataContext.MenuDelGiorno.DescrizioniMenuGiorno(i)))
            Next
        End If

        With grdCategorie
            .SuspendLayout()
            Due_RescoGridUtils.CreateColumns(grdCategorie, _numeroColonneCategorie, True)
            Dim riga As Row = Nothing
            For k As Integer = 0 To elementi.Count - 1
                If k Mod _numeroColonneCategorie = 0 Then
                    riga = New Row
                    riga.StringData = New String(_numeroColonneCategorie - 1) {}
                    If _rowCategorieHeight > 0 Then riga.Height = _rowCategorieHeight
                    .Rows.Add(riga)
                End If
                riga(k Mod _numeroColonneCategorie) = elementi(k)
            Next
            .ResumeLayout()
            .Refresh()
        End With

        If elementi.Count > 0 AndAlso elementi(0).Tipo = ElementoGriglia.TipoElementoGriglia.Categoria Then
            _idCategoriaCorrente = elementi(0).Id
        End If
    End Sub

    ''' <summary>
    ''' Shows the dishes of a category (isMenuGiorno False) or of a menu of the day.
    ''' </summary>
    Private Sub aggiornaCategoria(ByVal idCategoria As Integer, ByVal isMenuGiorno As Boolean, Optional ByVal idMenu As Integer = -1)
        _isInPreferiti = False
        _isListaComandaVisibile = False
        MenuItem3.Text = "Comanda"
        If isMenuGiorno Then
            _indexMenuGiornoAttivo = idMenu
        Else
            _indexMenuGiornoAttivo = -1
            _idCategoriaCorrente = idCategoria
        End If
        PosizionaGridComanda(kGridPietanze.kComanda)
        txtVisoreBold.Visible = True
        cmdTurnoCorrente.Visible = True
        cmdCoperti.Visible = True
        cmdNuovaRiga.Visible = True
        caricaLista(idCategoria, _cercaInTutteLeCategorie, isMenuGiorno, idMenu)
        _modIndiceListaArticoli = True
    End Sub

    ''' <summary>
    ''' Fills grdPietanze with the dishes of the category (of every category when
    ''' tutteLeCategorie) or of the menu of the day, filtered by the search text. _hashIndici maps
    ''' each cell (row * columns + column) to its dish in _vettArticoli.
    ''' </summary>
    Private Sub caricaLista(ByVal idCategoria As Integer, ByVal tutteLeCategorie As Boolean, ByVal isMenuGiorno As Boolean, ByVal indexMenuGiorno As Integer)
        Due_NavigationWorkFlow.FreeMemory()
        _isListaComandaVisibile = False

        Dim sorgente As New List(Of Pietanza)
        If isMenuGiorno Then
            sorgente.AddRange(Due_DataContext.MenuDelGiorno.GetListaArticoliMenuGiorno(indexMenuGiorno))
        ElseIf tutteLeCategorie Then
            For i As Integer = 0 To Due_DataContext.Categorie.numeroCategorie() - 1
                sorgente.AddRange(Due_DataContext.Categorie.GetCategoriaByIndex(i).GetListaArticoliArray())
            Next
        Else
            Dim pos As Integer = Due_DataContext.Categorie.getPositionFromId(idCategoria)
            If pos >= 0 Then sorgente.AddRange(Due_DataContext.Categorie.GetCategoriaByIndex(pos).GetListaArticoliArray())
        End If

        Dim filtro As String = Trim(LCase(txtRicerca.Text))
        _vettArticoli = New List(Of Pietanza)
        _hashIndici = New Collection

        With grdPietanze
            .SuspendLayout()
            .Rows.Clear()
            If .Columns.Count <> _numeroColonnePietanze Then
                Due_RescoGridUtils.CreateColumns(grdPietanze, _numeroColonnePietanze)
            End If

            Dim arr(_numeroColonnePietanze - 1) As String
            Dim dati(_numeroColonnePietanze - 1) As Object
            Dim cont As Integer = 0
            Dim itemcont As Integer = 0
            For Each p As Pietanza In sorgente
                If p Is Nothing Then Continue For
                If filtro <> "" AndAlso InStr(LCase(p.getDescrizione), filtro) = 0 Then Continue For

                Dim item As New EasyPDA_Utils.Due_HashListItemVettore
                item.indexList = itemcont
                item.indexVettore = _vettArticoli.Count
                _hashIndici.Add(item)
                _vettArticoli.Add(p)
                itemcont += 1

                If EasyPDAGlobal.idLinguaUtente = 0 Then
                    arr(cont) = p.getDescrizione
                Else
                    arr(cont) = p.descrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1)
                End If
                dati(cont) = p
                If cont = _numeroColonnePietanze - 1 Then
                    AggiungiRigaPietanze(arr, dati)
                    ReDim arr(_numeroColonnePietanze - 1)
                    ReDim dati(_numeroColonnePietanze - 1)
                    cont = 0
                Else
                    cont += 1
                End If
            Next
            If cont > 0 Then AggiungiRigaPietanze(arr, dati)
            .ResumeLayout()
            .Refresh()
        End With
    End Sub

    Private Sub AggiungiRigaPietanze(ByVal arr() As String, ByVal dati() As Object)
        Dim riga As New Row
        riga.StringData = arr
        If _rowPietanzeHeight > 0 Then riga.Height = _rowPietanzeHeight
        grdPietanze.Rows.Add(riga)
    End Sub

    ''' <summary>
    ''' Reloads the table's local order into _comandaDS (newest dish first, each followed by its
    ''' variations) and, when mostraLista, shows it in grdPietanze. mantieniSelezione keeps the
    ''' selected row; aggiornaTotale writes the total in the menu; selezionaPrima moves to the
    ''' first row.
    ''' </summary>
    Private Sub FillDatagrid(ByVal mostraLista As Boolean, ByVal idTavolo As Integer, ByVal idSala As Integer, _
                             ByVal selezionaPrima As Boolean, ByVal aggiornaTotale As Boolean, ByVal mantieniSelezione As Boolean)
        Dim campoDescrizione As String = IIf(EasyPDAGlobal.idLinguaUtente = 0, "Descrizione", "Descrizione_Lingua_" & EasyPDAGlobal.idLinguaUtente)
        Dim totale As Double = 0

        If _comandaDS IsNot Nothing Then _comandaDS.Dispose()
        _comandaDS = New Due_Comanda

        Using cmd As New SqlCeCommand("Select Riga, Ordinamento, Qta, " & campoDescrizione & " as descrizione, Totale, Prezzo, idArticolo, Cat, variazione, Turno, rigaStampabile, idComanda" & _
                                      " from PIZ_TabComande where idTavolo=@idTavolo and idSala=@idSala and (Eliminato=0 or Eliminato is null)" & _
                                      " ORDER BY ([Ordinamento]-2*([Ordinamento] % 1000)) DESC", Due_OrderManDAL.GlobalLocalDbConnection)
            cmd.Parameters.AddWithValue("@idTavolo", idTavolo)
            cmd.Parameters.AddWithValue("@idSala", idSala)
            Using rd As SqlCeDataReader = cmd.ExecuteReader()
                While rd.Read()
                    Dim r As New Due_RigaComanda
                    r.IdRiga = Due_MathUtils.ToInt32NotNullable(rd("Riga"), 0)
                    r.Ordinamento = Due_MathUtils.ToInt32NotNullable(rd("Ordinamento"), 0)
                    r.Qta = Due_MathUtils.ToDoubleNotNullable(rd("Qta"), 0)
                    r.Descrizione = If(IsDBNull(rd("descrizione")), "", CStr(rd("descrizione")))
                    r.Prezzo = Due_MathUtils.ToDoubleNotNullable(rd("Prezzo"), 0)
                    r.Totale = r.Qta * r.Prezzo
                    r.IdArticolo = Due_MathUtils.ToInt32NotNullable(rd("idArticolo"), -1)
                    r.IdCategoria = Due_MathUtils.ToInt32NotNullable(rd("Cat"), -1)
                    r.IsVariazione = Due_MathUtils.ToBoolNotNullable(rd("variazione"), False)
                    r.Turno = Due_MathUtils.ToInt32NotNullable(rd("Turno"), 0)
                    r.IsRigaStampabile = Due_MathUtils.ToBoolNotNullable(rd("rigaStampabile"), True)
                    _comandaDS.Rows.Add(r)
                    totale += r.Totale
                    If _idcomanda = 0 Then _idcomanda = Due_MathUtils.ToInt32NotNullable(rd("idComanda"), 0)
                End While
            End Using
        End Using

        If aggiornaTotale Then
            _totale = totale
            MenuTot.Text = "€ " & Format(totale, "#,##0.00")
        End If
        If selezionaPrima Then
            _listaDettaglioCurrentRowIndex = 0
            _listArticoliIndexStored = 0
        End If

        If mostraLista Then
            _isListaComandaVisibile = True
            Dim selezione As Integer = _listaDettaglioCurrentRowIndex
            With grdPietanze
                .SuspendLayout()
                .Rows.Clear()
                .Columns.Clear()
                Dim larghezze() As Integer = {12, 58, 30, 0, 0, 0}
                For Each perc As Integer In larghezze
                    Dim col As New Column
                    col.Width = CInt(.Width * perc / 100)
                    col.CustomizeCells = True
                    .Columns.Add(col)
                Next
                For Each r As Due_RigaComanda In _comandaDS.Rows
                    Dim riga As New Row
                    riga.StringData = New String() { _
                        IIf(r.IsVariazione, "", CStr(r.Qta)), _
                        IIf(r.IsVariazione, "   " & r.Descrizione, r.Descrizione), _
                        "€ " & Format(r.Prezzo, "#0.00"), _
                        IIf(r.IsVariazione, "1", "0"), _
                        IIf(r.IsRigaStampabile, "1", "0"), _
                        CStr(r.IdRiga)}
                    ' Columns 4 and 5 are read by grdPietanze_CustomizeCell.
                    riga(4) = r.IsVariazione
                    riga(5) = r.IsRigaStampabile
                    If _rowPietanzeHeight > 0 Then riga.Height = _rowPietanzeHeight
                    .Rows.Add(riga)
                Next
                .ResumeLayout()
                .Refresh()
                If .Rows.Count > 0 Then
                    If Not mantieniSelezione OrElse selezione < 0 OrElse selezione >= .Rows.Count Then selezione = 0
                    .ActivateCell(selezione, 1)
                    _listaDettaglioCurrentRowIndex = selezione
                    _listArticoliIndexStored = selezione
                    If Not _comandaDS.Rows(selezione).IsVariazione Then
                        _currentItemSelectedForVariazione = _comandaDS.Rows(selezione).IdRiga
                        _currentCategoriaForVariazione = _comandaDS.Rows(selezione).IdCategoria
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows the order list in place of the dishes.
    ''' </summary>
    Private Sub MostraListaComanda()
        _isInPreferiti = False
        PosizionaGridComanda(kGridPietanze.kComanda)
        cmdTurnoCorrente.Visible = False
        cmdCoperti.Visible = False
        cmdNuovaRiga.Visible = False
        MenuItem3.Text = "Lista"
        FillDatagrid(True, _idtavolo, _idsala, False, True, True)
        _modIndiceListaArticoli = False
    End Sub

    ''' <summary>
    ''' "Comanda"/"Lista": switches grdPietanze between the order and the dishes.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Try
            If _isListaComandaVisibile OrElse _isInPreferiti Then
                _isInPreferiti = False
                cmdAggiungi.Enabled = True
                cmdDiminuisci.Enabled = True
                If _indexMenuGiornoAttivo > 0 Then
                    aggiornaCategoria(0, True, _indexMenuGiornoAttivo)
                Else
                    aggiornaCategoria(_idCategoriaCorrente, False)
                End If
            Else
                MostraListaComanda()
            End If
            txtVisoreBold.Focus()
        Catch ex As Exception
            _log.Error("MenuItem3_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

#Region "Modifica riga"

    ''' <summary>
    ''' Opens frmModifica on the selected row (on the row just added for a free row, whose price
    ''' is then open to change).
    ''' </summary>
    Private Sub modificaPiatto(ByVal isRigaLibera As Boolean)
        If isRigaLibera Then FillDatagrid(False, _idtavolo, _idsala, True, True, False)
        If _comandaDS.Rows.Count = 0 Then Exit Sub
        Dim indice As Integer = IIf(isRigaLibera, 0, _listArticoliIndexStored)
        If indice < 0 OrElse indice >= _comandaDS.Rows.Count Then indice = 0
        Dim riga As Due_RigaComanda = _comandaDS.Rows(indice)

        If Not isRigaLibera AndAlso Due_OrderManDAL.isRigaStampata(riga.IdRiga, _idcomanda) AndAlso _
           Not Due_PermessiHandler.CanExecute(Due_Operazione.DiminuzioneQuantitaPietanzaStampata) Then
            MsgBox("La riga '" & riga.Descrizione & "' è già stata stampata.", MsgBoxStyle.Exclamation, "easyPDA")
            Exit Sub
        End If

        Using frm As New frmModifica
            frm.idComanda = _idcomanda
            frm.idRiga = riga.IdRiga
            frm.idTavolo = _idtavolo
            frm.idSala = _idsala
            frm.isVariazione = riga.IsVariazione
            frm.idTurnoCorrente = riga.Turno
            frm.qtaPrecedente = riga.Qta
            frm.descrizionePrecedente = riga.Descrizione
            frm.descrizionePrecedenteLingua = riga.Descrizione
            frm.aIvaRiga = CStr(Due_DbCeUtils.ExecuteScalar(Of Double)("Select Aiva from PIZ_TabComande where idComanda=" & _idcomanda & " and Riga=" & riga.IdRiga, Due_OrderManDAL.GlobalLocalDbConnection, 0))
            frm.InizializzaTurniSeNecessario()
            frm.txtDescrizione.Text = riga.Descrizione
            frm.txtSecondaDescrizione.Text = riga.Descrizione
            frm.txtQta.Text = CStr(riga.Qta)
            frm.txtPrezzo.Text = Format(riga.Prezzo, "0.00")
            frm.chkRigaNonStampabile.Checked = Not riga.IsRigaStampabile
            If riga.Turno = 0 Then
                frm.comboTurno.SelectedIndex = 5
            ElseIf riga.Turno >= 1 AndAlso riga.Turno <= 5 Then
                frm.comboTurno.SelectedIndex = riga.Turno - 1
            End If
            frm.selezionaAliquotaIva(CDbl(frm.aIvaRiga))
            frm.initPrezzo(isRigaLibera)
            frm.AggiornaCaption()
            frm.ShowDialog()
        End Using
        _comandaModificata = True
    End Sub

#End Region

#Region "Uscita, stampa ed eliminazione"

    ''' <summary>
    ''' Clears what the screen shows of this table before it is left.
    ''' </summary>
    Private Sub ChiudiStruttureGrafiche(ByVal pulisciVisore As Boolean)
        _isClosingForm = True
        TimerTest.Enabled = False
        TimerApertura.Enabled = False
        If pulisciVisore Then
            txtVisoreBold.Text = ""
            txtVisoreIngredienti.Text = ""
        End If
        txtRicerca.Text = ""
        grdPietanze.Rows.Clear()
        If _comandaDS IsNot Nothing Then _comandaDS.Rows.Clear()
        _isListaComandaVisibile = False
        _isInPreferiti = False
        ShowFrame(frameArticoli, True)
    End Sub

    ''' <summary>
    ''' Back to the tables: the table is released when nothing was changed.
    ''' </summary>
    Private Sub Menutavoli_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        confermaUscitaTavolo()
        ChiudiStruttureGrafiche(True)
        Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends the order to the server with its print request, waits for the printer server's
    ''' answer and goes back to the tables. _tagStampa stays "OK" only when it went through.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        Try
            If txtRicerca.Focused Then txtVisoreBold.Focus()
            _tagStampa = "ESC"

            ' The table's rows are read again: covers and other screens write them without the list.
            FillDatagrid(False, _idtavolo, _idsala, False, True, False)
            If _comandaDS Is Nothing OrElse _comandaDS.Rows.Count = 0 Then
                MsgBox("Impossibile stampare. Comanda vuota.", MsgBoxStyle.Information)
                Exit Sub
            End If

            If SettingsHandler.Settings.GetString("VisualizzaRiepilogoComandaBeforeStampa") = "1" Then
                If Not ShowRiepilogoComanda() Then Exit Sub
            End If

            Dim comandaAccodata As Boolean
            Dim idComandaServer As Integer
            Dim indexMessaggioStampa As Integer
            cmdStampa.Enabled = False
            If Not Due_OrderManDAL.InviaComandaAServer(_idtavolo, _idsala, Modifica, idComandaServer, comandaAccodata, indexMessaggioStampa, Not _nonStampare) Then
                cmdStampa.Enabled = True
                If comandaAccodata Then
                    MsgBox("Non c'è copertura di rete. Comanda sospesa in attesa di invio", MsgBoxStyle.Information, "Rete")
                    ChiudiStruttureGrafiche(True)
                    Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
                    Me.Close()
                End If
                Exit Sub
            End If
            cmdStampa.Enabled = True

            If idComandaServer = -1 Then
                MsgBox("Errore durante l'invio della comanda.", MsgBoxStyle.Critical, "Errore")
                Exit Sub
            End If

            _stampaEffettuata = True
            _comandaModificata = False
            _tagStampa = "OK"

            ' The printer server answers on the message row; its reply is awaited when asked.
            If Not _nonStampare AndAlso indexMessaggioStampa > 0 AndAlso SettingsHandler.Settings.GetString("CheckEsitoStampa") = "1" Then
                _currentIndexStampa = indexMessaggioStampa
                EasyPDAGlobal.RispostaStampaVeloce = Due_StatoStampa.Attesa
                EasyPDAGlobal.erroreStampa = False
                Using wait As New frmWait(NomeSala, "Stampa comanda")
                    TimerTest.Enabled = True
                    ' A print error shows in frmWait itself, which waits for its Chiudi.
                    wait.ShowDialog()
                    TimerTest.Enabled = False
                End Using
            End If

            Due_OrderManDAL.AggiornaStatoTavolo(_idsala, _idtavolo, 0, -1)
            ChiudiStruttureGrafiche(True)
            Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
            Me.Close()
        Catch ex As Exception
            cmdStampa.Enabled = True
            _log.Error("cmdStampa_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Drops the table's local order after a confirmation.
    ''' </summary>
    Private Sub EliminaComandaCorrente()
        If _comandaDS Is Nothing OrElse _comandaDS.Rows.Count = 0 Then
            MsgBox("Comanda vuota.", MsgBoxStyle.Information)
            Exit Sub
        End If
        If MsgBox("Eliminare la comanda corrente?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub

        Due_OrderManDAL.ClearComandaLocale(_idsala, _idtavolo)
        _idcomanda = 0
        _comandaModificata = True
        txtVisoreBold.Text = ""
        txtVisoreIngredienti.Text = ""
        FillDatagrid(_isListaComandaVisibile, _idtavolo, _idsala, True, True, False)
    End Sub

#End Region

End Class
