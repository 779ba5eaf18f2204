' Loads the active daily menus from the local SQL Server Compact database when constructed and
' keeps them in memory. The constructor first reads the menu headers and fills several lists that
' run in parallel by header position. It then loads, for each header, its dishes and its
' validation rules into per-menu containers. Only two dish containers and two rule containers
' exist: the first header fills the first pair, and every later header appends to the second. The
' read methods take a menu index where 1 selects the first pair and any other value selects the
' second.
Imports EasyPDA_BO
Imports System.Collections.Generic
Imports System.Data.SqlServerCe
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports log4net

Namespace Due.EasyPDA.BO
    ''' <summary>
    ''' All state is filled once by the constructor and nothing in the class reloads it, so a new
    ''' instance is needed to see later database changes.
    ''' </summary>
    Public Class Due_MenuDelGiorno
        Implements Due_IMenuDelGiorno
        Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_MenuDelGiorno))
        Private countMenuGiorno As Integer = 0
        ''' <summary>
        ''' Header ids in query order; position i here matches position i of the description and
        ''' flag lists, and position 0 corresponds to menu index 1 in the read methods.
        ''' </summary>
        Private _listaIdMenuDelGiorno As New List(Of Integer)
        ''' <summary>
        ''' Dishes of the first active header, kept in the menu's own order (dm.ordine);
        ''' CaricaListaPietanze appends into this very list object.
        ''' </summary>
        Private listaArticoliMenuGiorno_1 As New List(Of Pietanza)
        ''' <summary>
        ''' Dishes of every header after the first; with three or more active headers, their dishes
        ''' are appended here one menu after another.
        ''' </summary>
        Private listaArticoliMenuGiorno_2 As New List(Of Pietanza)

        ''' <summary>
        ''' Returns the internal list itself, not a copy, so a caller that changes it changes this
        ''' instance, unlike GetListaArticoliMenuGiorno and GetListaRegoleValidazione.
        ''' </summary>
        Public ReadOnly Property ListaIdMenuGiorno() As List(Of System.Int32) Implements Due_IMenuDelGiorno.ListaIdMenuGiorno
            Get
                Return _listaIdMenuDelGiorno
            End Get
        End Property

        ''' <summary>
        ''' Row count of the header query, set once in caricaMenuDelGiorno; it equals the length of
        ''' each parallel list below.
        ''' </summary>
        Private _countMenuGiorno As Integer
        ''' <summary>
        ''' One description per header; a NULL column is stored as an empty string, so entries are
        ''' never Nothing.
        ''' </summary>
        Private _descrizioniMenuGiorno As New List(Of String)
        ''' <summary>
        ''' One flag per header, built with CBool from the numeric column: any nonzero value reads
        ''' as True, and a NULL, already turned into 0 by the query, reads as False.
        ''' </summary>
        Private _usaPrezziDefinitiNelMenu As New List(Of Boolean)
        Private _applicaRegoleValidazione As New List(Of Boolean)
        Private _applicaPrezzoAVariazione_Aggiunta As New List(Of Boolean)
        Private _applicaPrezzoAVariazione_Diminuzione As New List(Of Boolean)
        ''' <summary>
        ''' Rule container for the first header, filled by CaricaListaRegole.
        ''' </summary>
        Private _listaRegoleValidazioneMenu_1 As New List(Of RegolaValidazioneMenuDelGiorno)
        ''' <summary>
        ''' Rule container shared by every header after the first, filled the same way as the dish
        ''' containers.
        ''' </summary>
        Private _listaRegoleValidazioneMenu_2 As New List(Of RegolaValidazioneMenuDelGiorno)

        Public ReadOnly Property DescrizioniMenuGiorno() As List(Of String) Implements Due_IMenuDelGiorno.DescrizioniMenuGiorno
            Get
                Return _descrizioniMenuGiorno
            End Get
        End Property

        ''' <summary>
        ''' Reports the stored header count; it is not recomputed from the lists.
        ''' </summary>
        Public ReadOnly Property countMenuGiornoAttivi() As Integer Implements Due_IMenuDelGiorno.countMenuGiornoAttivi
            Get
                countMenuGiornoAttivi = _countMenuGiorno
            End Get
        End Property

        Public ReadOnly Property UsaPrezziDefinitiNelMenu() As List(Of Boolean) Implements Due_IMenuDelGiorno.UsaPrezziDefinitiNelMenu
            Get
                Return _usaPrezziDefinitiNelMenu
            End Get
        End Property

        Public ReadOnly Property ApplicaRegoleValidazione() As List(Of Boolean) Implements Due_IMenuDelGiorno.ApplicaRegoleValidazione
            Get
                Return _applicaRegoleValidazione
            End Get
        End Property

        Public ReadOnly Property ApplicaPrezzoAVariazione_Aggiunta() As List(Of Boolean) Implements Due_IMenuDelGiorno.ApplicaPrezzoAVariazione_Aggiunta
            Get
                Return _applicaPrezzoAVariazione_Aggiunta
            End Get
        End Property

        Public ReadOnly Property ApplicaPrezzoAVariazione_Diminuzione() As List(Of Boolean) Implements Due_IMenuDelGiorno.ApplicaPrezzoAVariazione_Diminuzione
            Get
                Return _applicaPrezzoAVariazione_Diminuzione
            End Get
        End Property

        ''' <summary>
        ''' Finds the first dish with the given id in the chosen menu by linear search and returns
        ''' its menu price, or 0 when no dish matches. For example, with dish ids 5, 9, 12 and
        ''' idPietanza 9, the loop tests 5 and then 9 and stops with cursore at 2, so lista(1) is
        ''' read. A result of 0 cannot be told apart from a dish whose menu price is 0.
        ''' </summary>
        Public Function GetPrezzo(ByVal indiceMenuDelGiorno As Integer, ByVal idPietanza As Integer) As Double
            Dim lista As List(Of Pietanza)
            Dim cursore As Integer
            Dim trovato As Boolean = False

            ' Only 1 picks the first menu; 2, 0 and negative values all fall through to the second
            ' list.
            If indiceMenuDelGiorno = 1 Then
                lista = listaArticoliMenuGiorno_1
            Else
                lista = listaArticoliMenuGiorno_2
            End If
            cursore = 0

            trovato = False
            ' cursore is incremented after each test, so on a match it points one past the found
            ' dish, which is why the element is read at cursore - 1.
            While Not trovato And cursore < lista.Count
                trovato = lista(cursore).getIdPietanza() = idPietanza
                cursore += 1
            End While
            If trovato Then
                Dim p As Pietanza = lista(cursore - 1)
                ' PrezzoMenuGiorno comes from the dm.Prezzo column of the dish query, that is, the
                ' price set for this dish in the menu detail.
                Return p.PrezzoMenuGiorno
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Builds a new list holding the same dish objects, so callers may add or remove entries
        ''' without touching the stored menu, while changes to a dish object are still shared.
        ''' </summary>
        Public Function GetListaArticoliMenuGiorno(ByVal index As Integer) As List(Of Pietanza) Implements Due_IMenuDelGiorno.GetListaArticoliMenuGiorno
            Dim lista As New List(Of Pietanza)
            If index = 1 Then
                lista.AddRange(listaArticoliMenuGiorno_1)
            Else
                lista.AddRange(listaArticoliMenuGiorno_2)
            End If
            Return lista
        End Function

        ''' <summary>
        ''' Like GetListaArticoliMenuGiorno, returns a fresh list over the same rule objects, with 1
        ''' meaning the first menu and any other index the second.
        ''' </summary>
        Public Function GetListaRegoleValidazione(ByVal index As Integer) As List(Of RegolaValidazioneMenuDelGiorno) Implements Due_IMenuDelGiorno.GetListaRegoleValidazione
            Dim lista As New List(Of RegolaValidazioneMenuDelGiorno)
            If index = 1 Then
                lista.AddRange(_listaRegoleValidazioneMenu_1)
            Else
                lista.AddRange(_listaRegoleValidazioneMenu_2)
            End If
            Return lista
        End Function


        ''' <summary>
        ''' Every query runs here, synchronously, against the shared local connection; any database
        ''' or conversion exception escapes the constructor, and no instance is created.
        ''' </summary>
        Public Sub New()
            caricaMenuDelGiorno()
        End Sub

        ''' <summary>
        ''' Works in two passes: it first reads all headers and fills the parallel lists, then loads
        ''' dishes and rules per header id, so that the later queries run only after the header
        ''' DataSet is disposed.
        ''' </summary>
        Private Sub caricaMenuDelGiorno()
            Dim i As Integer

            ' Only headers whose attivo is nonzero are read; the CASE expressions replace NULLs
            ' with '' or 0, so the CBool and CStr conversions below never receive DBNull.
            Dim strSql As String = _
                          "SELECT idTestata" & Environment.NewLine & _
                          "      ,CASE WHEN descrizione IS NULL THEN '' ELSE descrizione END AS descrizione" & Environment.NewLine & _
                          "      ,CASE WHEN isUsaPrezziMenu IS NULL THEN 0 ELSE isUsaPrezziMenu END AS isUsaPrezziMenu" & Environment.NewLine & _
                          "      ,CASE WHEN isAttivoControllo IS NULL THEN 0 ELSE isAttivoControllo END AS isAttivoControllo" & Environment.NewLine & _
                          "      ,CASE WHEN isApplicaPrezzoVariazioneAggiunta IS NULL THEN 0 ELSE isApplicaPrezzoVariazioneAggiunta END AS isApplicaPrezzoVariazioneAggiunta" & Environment.NewLine & _
                          "      ,CASE WHEN isApplicaPrezzoVariazioneDiminuzione IS NULL THEN 0 ELSE isApplicaPrezzoVariazioneDiminuzione END AS isApplicaPrezzoVariazioneDiminuzione" & Environment.NewLine & _
                          "      ,CASE WHEN isUtilizzaComposizioni IS NULL THEN 0 ELSE isUtilizzaComposizioni END AS isUtilizzaComposizioni" & Environment.NewLine & _
                          "      ,CASE WHEN isUtilizzaFormati IS NULL THEN 0 ELSE isUtilizzaFormati END AS isUtilizzaFormati" & Environment.NewLine & _
                          "FROM PIZ_tabTestateStampaMenu" & Environment.NewLine & _
                          "WHERE attivo != 0" & Environment.NewLine & _
                          "  AND attivo IS NOT NULL"
            Dim lista As New List(Of System.Int32)


            ' A data adapter opens a closed connection for Fill and closes it again afterwards, so
            ' the shared connection is left in the state in which it was found.
            Using adapter As New SqlCeDataAdapter(strSql, Due_OrderManDAL.GlobalLocalDbConnection)
                Using ds As New DataSet()
                    adapter.Fill(ds, "menu")
                    ' Set before the loop, so the count covers every returned header even though
                    ' the lists grow one row at a time.
                    _countMenuGiorno = CInt(ds.Tables("menu").Rows.Count)
                    For i = 0 To ds.Tables("menu").Rows.Count - 1
                        Dim menuDelGiorno As DataRow = ds.Tables("menu").Rows(i)
                        ' Ids are collected in a local list first and copied into
                        ' _listaIdMenuDelGiorno in the second pass, together with the loading of
                        ' each menu's dishes and rules.
                        lista.Add(CInt(menuDelGiorno("idTestata")))
                        ' DataRow column lookup ignores case here, so "Descrizione" finds the
                        ' descrizione column; the query has already replaced NULL, so the else
                        ' branch is only a fallback.
                        If menuDelGiorno("Descrizione") IsNot DBNull.Value Then
                            _descrizioniMenuGiorno.Add(CStr(menuDelGiorno("descrizione")))
                        Else
                            _descrizioniMenuGiorno.Add(String.Empty)
                        End If
                        ' All four flags are added in the same iteration as the id and
                        ' description, which keeps every list aligned by header position.
                        _applicaRegoleValidazione.Add(CBool(menuDelGiorno("isAttivoControllo")))
                        _usaPrezziDefinitiNelMenu.Add(CBool(menuDelGiorno("isUsaPrezziMenu")))
                        _applicaPrezzoAVariazione_Aggiunta.Add(CBool(menuDelGiorno("isApplicaPrezzoVariazioneAggiunta")))
                        _applicaPrezzoAVariazione_Diminuzione.Add(CBool(menuDelGiorno("isApplicaPrezzoVariazioneDiminuzione")))
                    Next
                End Using
            End Using
            ' For each collected id, its position i picks the target containers: 0 selects the
            ' first pair, and 1 or more selects the second.
            For i = 0 To lista.Count - 1
                ' carica menu
                Dim idMenu As Integer = lista(i)
                _listaIdMenuDelGiorno.Add(idMenu)
                ' carica pietanze
                Dim lPiet As List(Of Pietanza)
                If i = 0 Then
                    lPiet = listaArticoliMenuGiorno_1
                Else
                    lPiet = listaArticoliMenuGiorno_2
                End If
                ' The field list itself is passed, so the dishes appended inside
                ' CaricaListaPietanze land directly in listaArticoliMenuGiorno_1 or _2.
                CaricaListaPietanze(idMenu, lPiet)
                ' carica regole
                Dim lRegol As List(Of RegolaValidazioneMenuDelGiorno)
                If i = 0 Then
                    lRegol = _listaRegoleValidazioneMenu_1
                Else
                    lRegol = _listaRegoleValidazioneMenu_2
                End If
                CaricaListaRegole(idMenu, lRegol)
            Next
        End Sub

        ''' <summary>
        ''' Appends to contenitore one dish object for each detail row of the given menu header,
        ''' keeping the order of the menu detail; existing entries are left in place.
        ''' </summary>
        Private Sub CaricaListaPietanze(ByVal idMenu As Integer, ByRef contenitore As List(Of Pietanza))
            Dim idPietanza As Integer
            Dim i As Integer

            ' The inner join drops dishes without a matching category, and the filter on
            ' dm.idTestata keeps only dishes that have a detail row for this menu. The columns
            ' with literal values fill out the row shape passed to the dish constructor, and
            ' dm.Prezzo is exposed as PrezzoMenuGiorno for GetPrezzo.
            Dim strSql As String = _
                          "Select p.idPietanza" & Environment.NewLine & _
                          "      ,p.idCategoria" & Environment.NewLine & _
                          "      ,p.Codice as codicePietanza" & Environment.NewLine & _
                          "      ,p.Descrizione" & Environment.NewLine & _
                          "      ,AliquotaIVA" & Environment.NewLine & _
                          "      ,Prezzo1" & Environment.NewLine & _
                          "      ,Prezzo2" & Environment.NewLine & _
                          "      ,Prezzo3" & Environment.NewLine & _
                          "      ,bloccata" & Environment.NewLine & _
                          "      ,p.coloreSfondo as ColoreSfondoPietanza" & Environment.NewLine & _
                          "      ,p.coloreTesto as ColoreTestoPietanza" & Environment.NewLine & _
                          "      ,preferitaPDA" & Environment.NewLine & _
                          "      ,preferitaPDA_PosPulsante" & Environment.NewLine & _
                          "      ,Prezzo1_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo2_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo3_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo1_Quarto" & Environment.NewLine & _
                          "      ,Prezzo2_Quarto" & Environment.NewLine & _
                          "      ,Prezzo3_Quarto" & Environment.NewLine & _
                          "      ,Prezzo1_Terzo" & Environment.NewLine & _
                          "      ,Prezzo2_Terzo" & Environment.NewLine & _
                          "      ,Prezzo3_Terzo" & Environment.NewLine & _
                          "      ,Prezzo1_Libero1" & Environment.NewLine & _
                          "      ,Prezzo2_Libero1" & Environment.NewLine & _
                          "      ,Prezzo3_Libero1" & Environment.NewLine & _
                          "      ,Prezzo1_Libero2" & Environment.NewLine & _
                          "      ,Prezzo2_Libero2" & Environment.NewLine & _
                          "      ,Prezzo3_Libero2" & Environment.NewLine & _
                          "      ,Prezzo1_Libero3" & Environment.NewLine & _
                          "      ,Prezzo2_Libero3" & Environment.NewLine & _
                          "      ,Prezzo3_Libero3" & Environment.NewLine & _
                          "      ,Prezzo1_Libero4" & Environment.NewLine & _
                          "      ,Prezzo2_Libero4" & Environment.NewLine & _
                          "      ,Prezzo3_Libero4" & Environment.NewLine & _
                          "      ,'' AS Descrizione_Lingua_1" & Environment.NewLine & _
                          "      ,'' as Descrizione_Lingua_2" & Environment.NewLine & _
                          "      ,'' as Descrizione_Lingua_3" & Environment.NewLine & _
                          "      ,'' as Descrizione_Lingua_4" & Environment.NewLine & _
                          "      ,p.DescrizionePulsante_Lingua_1 as DescrizioneLingua1_Pietanza" & Environment.NewLine & _
                          "      ,p.DescrizionePulsante_Lingua_2 as DescrizioneLingua2_Pietanza" & Environment.NewLine & _
                          "      ,p.DescrizionePulsante_Lingua_3 as DescrizioneLingua3_Pietanza" & Environment.NewLine & _
                          "      ,p.DescrizionePulsante_Lingua_4 as DescrizioneLingua4_Pietanza" & Environment.NewLine & _
                          "      ,Prezzo1_Libero1_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo1_Libero1_Quarto" & Environment.NewLine & _
                          "      ,Prezzo1_Libero1_Terzo" & Environment.NewLine & _
                          "      ,Prezzo2_Libero1_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo2_Libero1_Quarto" & Environment.NewLine & _
                          "      ,Prezzo2_Libero1_Terzo" & Environment.NewLine & _
                          "      ,Prezzo3_Libero1_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo3_Libero1_Quarto" & Environment.NewLine & _
                          "      ,Prezzo3_Libero1_Terzo" & Environment.NewLine & _
                          "      ,Prezzo1_Libero2_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo1_Libero2_Quarto" & Environment.NewLine & _
                          "      ,Prezzo1_Libero2_Terzo" & Environment.NewLine & _
                          "      ,Prezzo2_Libero2_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo2_Libero2_Quarto" & Environment.NewLine & _
                          "      ,Prezzo2_Libero2_Terzo" & Environment.NewLine & _
                          "      ,Prezzo3_Libero2_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo3_Libero2_Quarto" & Environment.NewLine & _
                          "      ,Prezzo3_Libero2_Terzo" & Environment.NewLine & _
                          "      ,Prezzo1_Libero3_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo1_Libero3_Quarto" & Environment.NewLine & _
                          "      ,Prezzo1_Libero3_Terzo" & Environment.NewLine & _
                          "      ,Prezzo2_Libero3_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo2_Libero3_Quarto" & Environment.NewLine & _
                          "      ,Prezzo2_Libero3_Terzo" & Environment.NewLine & _
                          "      ,Prezzo3_Libero3_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo3_Libero3_Quarto" & Environment.NewLine & _
                          "      ,Prezzo3_Libero3_Terzo" & Environment.NewLine & _
                          "      ,Prezzo1_Libero4_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo1_Libero4_Quarto" & Environment.NewLine & _
                          "      ,Prezzo1_Libero4_Terzo" & Environment.NewLine & _
                          "      ,Prezzo2_Libero4_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo2_Libero4_Quarto" & Environment.NewLine & _
                          "      ,Prezzo2_Libero4_Terzo" & Environment.NewLine & _
                          "      ,Prezzo3_Libero4_Mezzo" & Environment.NewLine & _
                          "      ,Prezzo3_Libero4_Quarto" & Environment.NewLine & _
                          "      ,Prezzo3_Libero4_Terzo" & Environment.NewLine & _
                          "      ,nonFiscale" & Environment.NewLine & _
                          "      ,nonStampare" & Environment.NewLine & _
                          "      ,'' as nomeCategoria" & Environment.NewLine & _
                          "      ,'' as nomeCategoria_Lingua_1" & Environment.NewLine & _
                          "      ,'' as nomeCategoria_Lingua_2" & Environment.NewLine & _
                          "      ,'' as nomeCategoria_Lingua_3" & Environment.NewLine & _
                          "      ,'' as nomeCategoria_Lingua_4" & Environment.NewLine & _
                          "      ,'' as descrizioneShort" & Environment.NewLine & _
                          "      ,'' as descrizioneShort_Lingua_1" & Environment.NewLine & _
                          "      ,'' as descrizioneShort_Lingua_2" & Environment.NewLine & _
                          "      ,'' as descrizioneShort_Lingua_3" & Environment.NewLine & _
                          "      ,'' as descrizioneShort_Lingua_4" & Environment.NewLine & _
                          "      ,p.descrizionePulsante as DescrPulsantePietanza" & Environment.NewLine & _
                          "      ,255 as ColoreSfondoCategoria" & Environment.NewLine & _
                          "      ,0 as ColoreTestoCategoria" & Environment.NewLine & _
                          "      ,UseGiacenzaLight" & Environment.NewLine & _
                          "      ,SogliaSegnalazione " & Environment.NewLine & _
                          "      ,p.isMenuGiorno" & Environment.NewLine & _
                          "      ,dm.Prezzo AS PrezzoMenuGiorno" & Environment.NewLine & _
                          "      ,c.idGruppoCategoria" & Environment.NewLine & _
                          "FROM PIZ_tabPietanze AS p" & Environment.NewLine & _
                          "INNER JOIN PIZ_tabCategorie AS c" & Environment.NewLine & _
                          "        ON c.idCategoria = p.idCategoria" & Environment.NewLine & _
                          "LEFT OUTER JOIN PIZ_tabDettaglioStampaMenu AS dm" & Environment.NewLine & _
                          "        ON p.idPietanza = dm.idPietanza" & Environment.NewLine & _
                          "WHERE dm.idTestata = @idMenu" & Environment.NewLine & _
                          "ORDER BY dm.ordine ASC"

            Using adapter As New SqlCeDataAdapter(strSql, Due_OrderManDAL.GlobalLocalDbConnection)
                ' The menu id is bound as a parameter instead of being concatenated into the SQL
                ' text.
                adapter.SelectCommand.Parameters.Add(New SqlCeParameter("@idMenu", idMenu))
                Using ds As New DataSet()
                    adapter.Fill(ds, "menu")
                    Me.countMenuGiorno = 0
                    For i = 0 To ds.Tables("menu").Rows.Count - 1
                        idPietanza = CInt(ds.Tables("menu").Rows(i)("idPietanza"))
                        ' The whole DataRow is handed to the PietanzaPreferita constructor, which
                        ' reads the remaining columns from it; a dish listed twice in the menu
                        ' detail is added twice.
                        contenitore.Add(New PietanzaPreferita(idPietanza, ds.Tables("menu").Rows(i)))
                    Next
                End Using
            End Using
        End Sub
        ''' <summary>
        ''' Appends to contenitore one validation rule (category group id and quantity) for each
        ''' PIZ_tabRegoleMenu row of the given menu header; a menu with no rows adds nothing.
        ''' </summary>
        Private Sub CaricaListaRegole(ByVal idMenu As Integer, ByRef contenitore As List(Of RegolaValidazioneMenuDelGiorno))
            Dim idGruppoCategoria As Integer
            Dim quantita As Decimal
            Dim i As Integer

            Dim strSql As String = _
                          "SELECT idGruppoCategoria" & Environment.NewLine & _
                          "      ,Quantita" & Environment.NewLine & _
                          "FROM PIZ_tabRegoleMenu" & Environment.NewLine & _
                          "WHERE idTestataMenu = @idMenu"

            Using adapter As New SqlCeDataAdapter(strSql, Due_OrderManDAL.GlobalLocalDbConnection)
                adapter.SelectCommand.Parameters.Add(New SqlCeParameter("@idMenu", idMenu))
                Using ds As New DataSet()
                    adapter.Fill(ds, "regole")
                    countMenuGiorno = 0
                    For i = 0 To ds.Tables("regole").Rows.Count - 1
                        idGruppoCategoria = CInt(ds.Tables("regole").Rows(i)("idGruppoCategoria"))
                        ' CInt and CDec throw on DBNull, so a rule row with a NULL group or
                        ' quantity stops construction of the whole object.
                        quantita = CDec(ds.Tables("regole").Rows(i)("Quantita"))
                        contenitore.Add(New RegolaValidazioneMenuDelGiorno(idGruppoCategoria, quantita))
                    Next
                End Using
            End Using
        End Sub

    End Class
End Namespace
