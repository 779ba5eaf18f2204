' Shared data-access layer for the handheld. It loads the catalog (categories, dishes, variation
' types, ingredients) from the local SQL Server CE file into Due_DataContext, and keeps each
' table's comanda rows locally in PIZ_tabComande. It copies a table's comanda down from the remote
' SQL Server and sends it back in one transaction; when sending fails, the local rows are marked
' queued through statoComandaPDA instead of being deleted. Both connections are single shared
' objects, opened lazily and rebuilt after an idle time read from settings. AggiornaCategorie must
' run first, since GetVariazioneById, CalcolaTurno and GetTurnoCategoria read what it leaves
' behind.
Imports System.Data.SqlClient
Imports EasyPDA_BO
Imports EasyPDA_Utils
Imports EasyPDA_NET
Imports EasyPDA_NET.Due.NET
Imports log4net
Imports Due.Utils
Imports Due.Data
Imports EasyPDA_Environment.EasyPDAGlobal
Imports EasyPDA_Settings
Imports System.Data.SqlServerCe
Imports Due.CF.Components

Namespace Due.EasyPDA.Data
    ''' <summary>
    ''' Holds only Shared members, so the connections, the catalog dataset and the option fields
    ''' below exist once for the whole process, and every caller works on the same objects.
    ''' </summary>
    Public NotInheritable Class Due_OrderManDAL
#Region " Campi membro1 "
        ''' <summary>
        ''' Every catch block below logs through this logger with the method name as prefix, so a
        ''' log line can be matched to the method that failed.
        ''' </summary>
        Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_OrderManDAL))

        '   Utilizzati Solo in CREA COMANDA
        Private Shared _catVariazioniDescrizione As String
        ''' <summary>
        ''' Scratch fields written while AggiornaCategorie walks the variation types: each new
        ''' type's description and filter flag land here and are then passed to accodaTipologia, so
        ''' after loading they hold the values of the last type.
        ''' </summary>
        Private Shared _filtroIngredientiPietanze As Boolean
        Private Shared _vettorePrezziFormatiPersonalizzati() As Double
        ''' <summary>
        ''' Language buffers refilled by Utility.PopolaVettoreDescrizioni for every category and
        ''' variation type, then passed on to accodaCategoria, the Categoria constructor and
        ''' accodaTipologia. The same fields are reused for each row, so at any moment their content
        ''' belongs to the last row processed.
        ''' </summary>
        Private Shared _vettoreDescrizioniLingue() As String
        Private Shared _vettoreDescrizioniLingueAggiunte() As String
        Private Shared _vettoreDescrizioniLingueDiminuzioni() As String

        ''' <summary>
        ''' Decides whether CalcolaTurno returns the operator's turno or the category's; it is
        ''' assigned only near the end of a successful AggiornaCategorie, from the
        ''' OpzioneInserimentoTurno setting.
        ''' </summary>
        Private Shared _opzioneInserimentoTurno As Due_OpzioneInserimentoTurno

#End Region
        ' Segnala che la comanda corrente (per cui è stato richiamato il comando di recupero comanda da server)
        '   è effettivamente una comanda di modifica e non quella originale (caso ad esempio di riga negativa presente solo in locale)
        Private Shared _ComandaCorrenteSincronizzataConServer As Boolean

        ' Dataset usato per il caricamento delle categorie e delle varianti
        Private Shared _dataSetAnagrafica As New DataSet

        ' Connessione locale centralizzata
        Private Shared _lastLocalDbConnectionRequestTime As DateTime = DateTime.Now
        ''' <summary>
        ''' Shared local connection behind GlobalLocalDbConnection: created and opened on first
        ''' access, replaced when idle longer than MaxDbConnectionInactivityTime, and set back to
        ''' Nothing by DisposeLocalDbConnection so that the next access builds a new one.
        ''' </summary>
        Private Shared _lazyLocalDbConnection As SqlCeConnection
        ''' <summary>
        ''' File name joined to the executable's folder by GetLocalDbFilePath; BackupLocalDatabase
        ''' and RestoreLocalDatabase spell the same name out themselves, so a change here has to be
        ''' repeated there.
        ''' </summary>
        Private Shared _localDbFileName As String = "easyPDA.sdf"
        ''' <summary>
        ''' Time of the last call to GetNewOpenedRemoteServerConnection. It starts at class load
        ''' time, so a first call made later than the inactivity limit creates the connection and
        ''' then rebuilds it straight away.
        ''' </summary>
        Private Shared _lastRemoteDbConnectionRequestTime As DateTime = DateTime.Now
        ''' <summary>
        ''' Shared remote connection handed out by GetNewOpenedRemoteServerConnection. Callers
        ''' borrow it and must not dispose it, because the next caller receives the same object;
        ''' DisposeRemoteConnection is the one place in this class that disposes it.
        ''' </summary>
        Private Shared _lazyRemoteConnection As SqlConnection = Nothing

        ''' <summary>
        ''' Rebuilds the whole in-memory catalog from the local database in a fixed order: user
        ''' language, font and listino into globals, then categories and dishes, distinta base,
        ''' variation types, ingredients, menu of the day and the turno option. The progress bar is
        ''' rescaled from row counts before the main load. Returns True only when every step
        ''' finished; an exception at any point is logged and leaves False, with Due_DataContext
        ''' only partly rebuilt.
        ''' </summary>
        Public Shared Function AggiornaCategorie(ByRef progBar As Due_ProgressBar) As Boolean
            Dim risultato As Boolean
            Dim tipoComposizioneCat As Integer
            Dim thruFileServer As Integer
            Dim nVar As Integer

            ' A provisional range of 10000 is shown while the row counts are read; the real
            ' maximum is set once those counts are known.
            progBar.Minimum = 0
            progBar.Maximum = 10000
            progBar.Value = 0
            progBar.Text = "Inizio copia dati..."
            progBar.Refresh()

            Dim ngiacenze As Integer
            Dim condimento As String = ""
            Try
                Dim obj As Due_SettingsHandler

                'LINGUA ARTICOLI
                If Not EnsureLocalDbConnection() Then
                    ' Without an open local connection nothing is loaded, and the catalog already
                    ' in Due_DataContext stays as it was.
                    ShowNoLocalDbConnectionMessage()
                    Return False
                End If

                ' idLinguaUtente, fontLingua and idListinoPredefinito are shared globals. The
                ' language id set here chooses the sort columns below and also the language column
                ' that ModificaPietanza writes later.
                idLinguaUtente = GetLinguaUtente(idUtenteGlobal)
                fontLingua = GetFontLingua(idLinguaUtente)
                idListinoPredefinito = FunGetidListinoPredefinito()

                'CATEGORIE E PIETANZE
                progBar.Text = "Caricamento Categorie..."
                Dim numCategorie As Integer
                ' These four counts feed only the progress bar maximum; the lists themselves come
                ' from the queries further down, which apply their own filters.
                numCategorie = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select Count(idCategoria) as numCategorie from Piz_tabCategorie where visibilePDA=1 and NomeCategoria<>''", GlobalLocalDbConnection, 0)
                GC.Collect()

                'tipo varianti
                progBar.Text = "Caricamento Tipi varianti..."
                Dim numTipoVariazioni As Integer
                numTipoVariazioni = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(idTipoVariazione) as numTipoVariazioni from Piz_tabTipoVariazioni where visibilePDA=1 and descrizione<>''", GlobalLocalDbConnection, 0)
                GC.Collect()

                progBar.Text = "Caricamento Variazioni..."
                'variazioni
                Dim numVariazioni As Integer
                numVariazioni = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(idVariazione) as nVariazioni from Piz_tabVariazioni where visibilePDA=1 and descrizione<>'' and descrizione is not null", GlobalLocalDbConnection, 0)
                GC.Collect()

                progBar.Text = "Caricamento Articoli..."
                Dim numRowsPietanze As Integer
                numRowsPietanze = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(idPietanza) as nPietanze from PIZ_tabPietanze inner join PIZ_tabCategorie on PIZ_tabPietanze.idCategoria=PIZ_tabCategorie.idCategoria where PIZ_TabPietanze.visibilePDA=1 and PIZ_TabPietanze.descrizione<>'' and PIZ_TabPietanze.descrizione is not null", GlobalLocalDbConnection, 0)
                GC.Collect()

                progBar.SuspendLayout()
                progBar.Text = "Inizio copia dati..."
                progBar.Minimum = 0
                ' Example: 12 categories, 150 dishes and 40 variations give a maximum of 12 + 150
                ' + 4 + 40 = 206. The value is later raised by the loaded dish rows and by the
                ' number of variation types, and finally forced to the maximum.
                progBar.Maximum = numCategorie + numRowsPietanze + 4 + numVariazioni
                progBar.ResumeLayout()
                progBar.Refresh()

                ' Fresh lists replace the previous catalog, so calling this method again rebuilds
                ' everything from scratch instead of appending.
                Due_DataContext.Categorie = New Listino
                Due_DataContext.Articoli = New ListaPietanze
                Dim sort As String

                ' Language 0 sorts on the base names; any other id switches to the matching
                ' localized columns, e.g. 2 sorts on nomeCategoria_Lingua_2 and
                ' PIZ_tabPietanze.Descrizione_Lingua_2. Category keys come first because the loop
                ' below opens a new category whenever idCategoria changes and needs each
                ' category's rows to arrive together.
                If idLinguaUtente = 0 Then
                    sort = " order by PIZ_tabCategorie.Ordine, nomeCategoria, PIZ_tabPietanze.ordine,descrizione"
                Else
                    sort = " order by PIZ_tabCategorie.Ordine, nomeCategoria_Lingua_" & CStr(idLinguaUtente) & ", PIZ_tabPietanze.ordine, PIZ_tabPietanze.Descrizione_Lingua_" & CStr(idLinguaUtente)
                End If

                Dim StringaSql As String
                ' The loop below reads several of these columns by ordinal position (1, 11, 12,
                ' 80, 85, 91, 92, 93) and hands whole rows to accodaArticolo, so adding, removing
                ' or moving a column here shifts those positions and changes what is read.
                StringaSql = "Select idPietanza , PIZ_tabPietanze.idCategoria, " & _
                "PIZ_tabPietanze.Codice as codicePietanza, " & _
                "Descrizione, " & _
                "AliquotaIVA, Prezzo1, Prezzo2, Prezzo3, bloccata," & _
                "PIZ_tabPietanze.coloreSfondo as ColoreSfondoPietanza, " & _
                "PIZ_tabPietanze.coloreTesto as ColoreTestoPietanza, " & _
                "preferitaPDA, " & _
                "preferitaPDA_PosPulsante, " & _
                " Prezzo1_Mezzo, Prezzo2_Mezzo, Prezzo3_Mezzo, Prezzo1_Quarto," & _
                "Prezzo2_Quarto, Prezzo3_Quarto, Prezzo1_Terzo, Prezzo2_Terzo," & _
                "Prezzo3_Terzo, Prezzo1_Libero1, Prezzo2_Libero1," & _
                "Prezzo3_Libero1, Prezzo1_Libero2, " & _
                "Prezzo2_Libero2, Prezzo3_Libero2, Prezzo1_Libero3," & _
                "Prezzo2_Libero3, Prezzo3_Libero3, Prezzo1_Libero4," & _
                "Prezzo2_Libero4, Prezzo3_Libero4," & _
                "Descrizione_Lingua_1, " & _
                "Descrizione_Lingua_2, " & _
                "Descrizione_Lingua_3, " & _
                "Descrizione_Lingua_4," & _
                "PIZ_tabPietanze.DescrizionePulsante_Lingua_1 as DescrizioneLingua1_Pietanza ," & _
                "PIZ_tabPietanze.DescrizionePulsante_Lingua_2 as DescrizioneLingua2_Pietanza," & _
                "PIZ_tabPietanze.DescrizionePulsante_Lingua_3 as DescrizioneLingua3_Pietanza," & _
                "PIZ_tabPietanze.DescrizionePulsante_Lingua_4 as DescrizioneLingua4_Pietanza," & _
                "Prezzo1_Libero1_Mezzo, Prezzo1_Libero1_Quarto, Prezzo1_Libero1_Terzo," & _
                "Prezzo2_Libero1_Mezzo,  Prezzo2_Libero1_Quarto, Prezzo2_Libero1_Terzo," & _
                "Prezzo3_Libero1_Mezzo, Prezzo3_Libero1_Quarto, Prezzo3_Libero1_Terzo," & _
                "Prezzo1_Libero2_Mezzo, Prezzo1_Libero2_Quarto, Prezzo1_Libero2_Terzo, " & _
                "Prezzo2_Libero2_Mezzo, Prezzo2_Libero2_Quarto, Prezzo2_Libero2_Terzo, " & _
                "Prezzo3_Libero2_Mezzo, Prezzo3_Libero2_Quarto, Prezzo3_Libero2_Terzo," & _
                "Prezzo1_Libero3_Mezzo, Prezzo1_Libero3_Quarto, Prezzo1_Libero3_Terzo," & _
                "Prezzo2_Libero3_Mezzo, Prezzo2_Libero3_Quarto, Prezzo2_Libero3_Terzo," & _
                "Prezzo3_Libero3_Mezzo, Prezzo3_Libero3_Quarto, Prezzo3_Libero3_Terzo," & _
                "Prezzo1_Libero4_Mezzo, Prezzo1_Libero4_Quarto, Prezzo1_Libero4_Terzo," & _
                "Prezzo2_Libero4_Mezzo, Prezzo2_Libero4_Quarto,  " & _
                " Prezzo2_Libero4_Terzo, Prezzo3_Libero4_Mezzo, Prezzo3_Libero4_Quarto," & _
                "Prezzo3_Libero4_Terzo, nonFiscale, nonStampare, " & _
                    "nomeCategoria," & _
                     "nomeCategoria_Lingua_1," & _
                     "nomeCategoria_Lingua_2," & _
                     "nomeCategoria_Lingua_3," & _
                     "nomeCategoria_Lingua_4," & _
                    "descrizioneShort," & _
                     "descrizioneShort_Lingua_1," & _
                     "descrizioneShort_Lingua_2," & _
                     "descrizioneShort_Lingua_3," & _
                     "descrizioneShort_Lingua_4," & _
                    "PIZ_tabPietanze.descrizionePulsante as DescrPulsantePietanza," & _
                    "PIZ_tabCategorie.coloreSfondo as ColoreSfondoCategoria," & _
                    "PIZ_tabCategorie.coloreTesto as ColoreTestoCategoria," & _
                    "PIZ_tabCategorie.turno, UseGiacenzaLight, SogliaSegnalazione, Giacenza , " & _
                    "PIZ_TabPietanze.isMenuGiorno, " & _
                    "PIZ_tabCategorie.idGruppoCategoria"

                ' Holds the first selected column of the current row, idPietanza, which is the id
                ' passed to accodaArticolo.
                Dim comandaId As Integer
                Dim idGruppoCategoria As Integer

                Dim _catNomeCat As String
                Dim orderingPreferiti As String
                Dim bloccataElemento As Boolean

                ' indice is the position in Due_DataContext.Categorie of the category being
                ' filled, subindice its idCategoria. Both start at -1, so the first row always
                ' opens a category.
                Dim indice As Integer = -1
                Dim subindice As Integer = -1

                ' idCategoria 1 passes this filter even when it or its dishes are not flagged
                ' visibilePDA, so that category is always loaded; every other row needs both
                ' visibility flags plus a non-empty category name and dish description.
                Using adapterLocale As New SqlCeDataAdapter(StringaSql & _
                                                          "  from PIZ_TabPietanze inner join PIZ_tabCategorie on PIZ_tabCategorie.idCategoria=PIZ_tabPietanze.idCategoria " & _
                                                          "where ((PIZ_tabCategorie.visibilePDA=1 or PIZ_tabCategorie.idCategoria=1) and nomeCategoria<>'' and nomeCategoria is not null) and (PIZ_TabPietanze.visibilePDA=1 or PIZ_tabCategorie.idCategoria=1) and PIZ_TabPietanze.descrizione<>'' and PIZ_TabPietanze.descrizione is not null " & sort, _
                                                          GlobalLocalDbConnection)

                    ' Clear empties every table already in the shared dataset, Variazioni
                    ' included, so a second load does not add to the rows left by the first. The
                    ' names Articoli and Variazioni are reused, which keeps them at table index 0
                    ' and 1.
                    _dataSetAnagrafica.Clear()
                    adapterLocale.Fill(_dataSetAnagrafica, "Articoli")

                    indice = -1
                    subindice = -1

                    progBar.SuspendLayout()
                    progBar.Text = _dataSetAnagrafica.Tables(0).TableName
                    progBar.ResumeLayout()

                    '--------------
                    'CARICO ARTICOLI
                    '--------------
                    For i As Integer = 0 To _dataSetAnagrafica.Tables(0).Rows.Count - 1
                        'Carico Categorie
                        If subindice <> CInt(_dataSetAnagrafica.Tables(0).Rows(i)(1)) Then
                            ' Category-level values are read only from the first row of each
                            ' category and reused for the rest of its dish rows.
                            If _dataSetAnagrafica.Tables(0).Rows(i)(80) IsNot DBNull.Value Then
                                _catNomeCat = CStr(_dataSetAnagrafica.Tables(0).Rows(i)(80))
                            Else
                                _catNomeCat = ""
                            End If

                            subindice = CInt(_dataSetAnagrafica.Tables(0).Rows(i)(1))
                            If _dataSetAnagrafica.Tables(0).Rows(i)(85) IsNot DBNull.Value Then
                                orderingPreferiti = CStr(_dataSetAnagrafica.Tables(0).Rows(i)(85))
                            Else
                                orderingPreferiti = ""
                            End If

                            ' A null group id falls back to 1.
                            If _dataSetAnagrafica.Tables(0).Rows(i)(93) IsNot DBNull.Value Then
                                idGruppoCategoria = CInt(_dataSetAnagrafica.Tables(0).Rows(i)(93))
                            Else
                                idGruppoCategoria = 1
                            End If
                            If _dataSetAnagrafica.Tables(0).Rows(i)(91) IsNot DBNull.Value Then
                                thruFileServer = CInt(_dataSetAnagrafica.Tables(0).Rows(i)(91))
                            Else
                                thruFileServer = 0
                            End If
                            ' A null composition type falls back to 0.
                            If _dataSetAnagrafica.Tables(0).Rows(i)(92) IsNot DBNull.Value Then
                                tipoComposizioneCat = CInt(_dataSetAnagrafica.Tables(0).Rows(i)(92))
                            Else
                                tipoComposizioneCat = 0
                            End If

                            If _dataSetAnagrafica.Tables(0).Rows(i)(91) IsNot DBNull.Value Then
                                thruFileServer = CInt(_dataSetAnagrafica.Tables(0).Rows(i)(91))
                            Else
                                thruFileServer = &HFFFFFF
                            End If

                            ' Refills the shared buffers from the columns whose names start with
                            ' these prefixes; the same buffers then go both to accodaCategoria
                            ' and, for category 1, to the Categoria constructor.
                            Utility.PopolaVettoreDescrizioni(_dataSetAnagrafica.Tables(0).Rows(i), _vettoreDescrizioniLingueAggiunte, "nomeCategoria_Lingua")
                            Utility.PopolaVettoreDescrizioni(_dataSetAnagrafica.Tables(0).Rows(i), _vettoreDescrizioniLingue, "descrizioneShort_Lingua")
                            ' Because only appended categories advance indice,
                            ' GetCategoriaByIndex(indice) further down returns exactly the
                            ' category just appended. Example: categories 1, 3 and 5 arriving in
                            ' that order leave indice at -1, 0 and 1.
                            If CInt(_dataSetAnagrafica.Tables(0).Rows(i)(1)) <> 1 Then
                                Due_DataContext.Categorie.accodaCategoria( _
                                             subindice, _
                                             _catNomeCat, _
                                             tipoComposizioneCat, _
                                             thruFileServer, _
                                             _vettoreDescrizioniLingueAggiunte, _
                                             orderingPreferiti, _
                                             _vettoreDescrizioniLingue, _
                                             False, 0, idGruppoCategoria)

                                'la categoria coperti è contenuta nella lista di pietanze ma non tra le categorie:
                                'l'indice viene incrementato solo per le altre categorie
                                indice = indice + 1
                            End If

                            ' Category 1 is kept apart in CategoriaCoperti, built from the same
                            ' values, and receives its dishes through that object instead of the
                            ' main list.
                            If subindice = 1 Then
                                Due_DataContext.CategoriaCoperti = New Categoria(1, _catNomeCat, orderingPreferiti, _vettoreDescrizioniLingueAggiunte, _vettoreDescrizioniLingue, thruFileServer, tipoComposizioneCat, False, 0, idGruppoCategoria)
                            End If

                            ' One extra query per category loads its variation associations; the
                            ' third column (index 2) of each association row is appended to the
                            ' category at position indice.
                            If CInt(_dataSetAnagrafica.Tables(0).Rows(i)(1)) <> 1 Then
                                Using daAssociazione As New SqlCeDataAdapter("Select * from Piz_tabAssociazioneVariazioni where idCategoria=" & CStr(subindice), GlobalLocalDbConnection)
                                    Using dsAssociazione As New DataSet
                                        daAssociazione.Fill(dsAssociazione, "AssociazioneVariazioni")
                                        For j As Integer = 0 To dsAssociazione.Tables("AssociazioneVariazioni").Rows.Count - 1
                                            Due_DataContext.Categorie.GetCategoriaByIndex(indice).accodaAssociazione(CInt(dsAssociazione.Tables(0).Rows(j)(2)))
                                        Next
                                    End Using
                                End Using
                            End If

                        End If

                        'carico pietanze
                        comandaId = CInt(_dataSetAnagrafica.Tables(0).Rows(i)(0))

                        ' Non-zero means blocked; null means not blocked.
                        If _dataSetAnagrafica.Tables(0).Rows(i)(11) IsNot DBNull.Value Then
                            bloccataElemento = IIf(CInt(_dataSetAnagrafica.Tables(0).Rows(i)(11)) = 0, False, True)
                        Else
                            bloccataElemento = False
                        End If
                        If bloccataElemento = True Then
                            ' For a blocked row a null value falls back to 1.
                            If _dataSetAnagrafica.Tables(0).Rows(i)(12) IsNot DBNull.Value Then
                                ngiacenze = CInt(_dataSetAnagrafica.Tables(0).Rows(i)(12))
                            Else
                                ngiacenze = 1
                            End If
                        End If

                        If subindice <> 1 Then

                            ' The Pietanza is returned by the category's own accodaArticolo from
                            ' the row, then that same object is handed to the listino-wide
                            ' accodaArticolo and added to Articoli.
                            Dim articolo As Pietanza = Due_DataContext.Categorie.GetCategoriaByIndex(indice).accodaArticolo(comandaId, _dataSetAnagrafica.Tables(0).Rows(i))

                            Due_DataContext.Categorie.accodaArticolo(articolo, bloccataElemento, ngiacenze, thruFileServer, tipoComposizioneCat, condimento, False, False)

                            Due_DataContext.Articoli.accodaArticolo(articolo)

                        End If

                        ' Rows of category 1 go only into CategoriaCoperti; they never reach
                        ' Articoli or the category list.
                        If subindice = 1 Then
                            If Not Due_DataContext.CategoriaCoperti Is Nothing Then
                                Due_DataContext.CategoriaCoperti.accodaArticolo(comandaId, _dataSetAnagrafica.Tables(0).Rows(i))
                            End If
                        End If
                    Next
                End Using

                progBar.SuspendLayout()
                ' Adds the number of loaded dish rows, which can differ from the earlier count
                ' because the count query and the load query filter differently.
                progBar.Value += _dataSetAnagrafica.Tables(0).Rows.Count
                ' The distinta base step comes after the dish loop because it calls
                ' AddArticoloDistintaBase on the Categorie list filled above; it has no catch of
                ' its own, so a failure there ends this method through the catch below.
                progBar.Text = "Distinta base"
                progBar.ResumeLayout()
                progBar.Refresh()

                'DISTINTA BASE
                PopulateDistintaBase()
                GC.Collect()

                progBar.SuspendLayout()
                progBar.Text = "Tipologie variazioni"
                progBar.Value += numTipoVariazioni
                progBar.ResumeLayout()
                progBar.Refresh()

                'VARIAZIONI
                nVar = numTipoVariazioni
                GC.Collect()

                'VARIAZIONI
                Using adapterVar As New SqlCeDataAdapter("SELECT PIZ_tabTipoVariazioni.idTipoVariazione, PIZ_tabVariazioni.Codice, PIZ_tabTipoVariazioni.Descrizione, PIZ_tabTipoVariazioni.filtroIngredientiPietanza, PIZ_tabTipoVariazioni.Descrizione_Lingua_1, PIZ_tabTipoVariazioni.Descrizione_Lingua_2, PIZ_tabTipoVariazioni.Descrizione_Lingua_3, PIZ_tabTipoVariazioni.Descrizione_Lingua_4, PIZ_tabVariazioni.Descrizione AS Expr1, PIZ_tabVariazioni.idVariazione, PIZ_tabVariazioni.AliquotaIva, PIZ_tabVariazioni.Prezzo1, PIZ_tabVariazioni.Prezzo2, PIZ_tabVariazioni.Prezzo3, PIZ_tabVariazioni.prezzo1Dim, PIZ_tabVariazioni.Prezzo2Dim, PIZ_tabVariazioni.Prezzo3Dim, PIZ_tabVariazioni.DescrizioneAggiunta, PIZ_tabVariazioni.DescrizioneDiminuzione, PIZ_tabVariazioni.AttivaAggiunta, PIZ_tabVariazioni.AttivaDiminuzione, PIZ_tabVariazioni.Descrizione_Lingua_1 AS Expr2, PIZ_tabVariazioni.Descrizione_Lingua_2 AS Expr3,  PIZ_tabVariazioni.Descrizione_Lingua_3 AS Expr4, PIZ_tabVariazioni.Descrizione_Lingua_4 AS Expr5, PIZ_tabVariazioni.DescrizioneAggiunta_Lingua_1, PIZ_tabVariazioni.DescrizioneAggiunta_Lingua_2, PIZ_tabVariazioni.DescrizioneAggiunta_Lingua_3, PIZ_tabVariazioni.DescrizioneAggiunta_Lingua_4, PIZ_tabVariazioni.DescrizioneDiminuzione_Lingua_1, PIZ_tabVariazioni.DescrizioneDiminuzione_Lingua_2,  PIZ_tabVariazioni.DescrizioneDiminuzione_Lingua_3, PIZ_tabVariazioni.DescrizioneDiminuzione_Lingua_4, PIZ_tabVariazioni.Prezzo1_Mezzo,  PIZ_tabVariazioni.Prezzo2_Mezzo, PIZ_tabVariazioni.Prezzo3_Mezzo, PIZ_tabVariazioni.Prezzo1_Quarto, PIZ_tabVariazioni.Prezzo3_Quarto, PIZ_tabVariazioni.Prezzo2_Quarto, PIZ_tabVariazioni.Prezzo1_Terzo, PIZ_tabVariazioni.Prezzo2_Terzo, PIZ_tabVariazioni.Prezzo3_Terzo, PIZ_tabVariazioni.Prezzo3_Libero2, PIZ_tabVariazioni.Prezzo2_Libero2, PIZ_tabVariazioni.Prezzo1_Libero2, PIZ_tabVariazioni.Prezzo3_Libero1, PIZ_tabVariazioni.Prezzo1_Libero1, PIZ_tabVariazioni.Prezzo2_Libero1, PIZ_tabVariazioni.Prezzo3dim_Libero1, PIZ_tabVariazioni.Prezzo2dim_Libero1, PIZ_tabVariazioni.Prezzo1dim_Libero1, PIZ_tabVariazioni.Prezzo3dim_Terzo, PIZ_tabVariazioni.Prezzo2dim_Terzo, PIZ_tabVariazioni.Prezzo1dim_Terzo, PIZ_tabVariazioni.Prezzo3dim_Quarto, PIZ_tabVariazioni.Prezzo2dim_Quarto, PIZ_tabVariazioni.Prezzo1dim_Quarto, PIZ_tabVariazioni.Prezzo3dim_Mezzo, PIZ_tabVariazioni.Prezzo2dim_Mezzo, PIZ_tabVariazioni.Prezzo1dim_Mezzo, PIZ_tabVariazioni.Prezzo2dim_Libero4,  PIZ_tabVariazioni.Prezzo3dim_Libero4, PIZ_tabVariazioni.Prezzo3dim_Libero3, PIZ_tabVariazioni.Prezzo2dim_Libero3, PIZ_tabVariazioni.Prezzo1dim_Libero4, PIZ_tabVariazioni.Prezzo1dim_Libero3, PIZ_tabVariazioni.Prezzo3_Libero4,  PIZ_tabVariazioni.Prezzo2_Libero4, PIZ_tabVariazioni.Prezzo3_Libero3, PIZ_tabVariazioni.Prezzo2_Libero3, PIZ_tabVariazioni.Prezzo1_Libero4,  PIZ_tabVariazioni.Prezzo1_Libero3, PIZ_tabVariazioni.Prezzo3dim_Libero2, PIZ_tabVariazioni.Prezzo2dim_Libero2, PIZ_tabVariazioni.Prezzo1dim_Libero2, PIZ_tabVariazioni.idArticolo FROM  PIZ_tabTipoVariazioni INNER JOIN PIZ_tabVariazioni ON PIZ_tabTipoVariazioni.idTipoVariazione = PIZ_tabVariazioni.idTipoVariazione WHERE (PIZ_tabTipoVariazioni.visibilePDA = 1) AND (PIZ_tabTipoVariazioni.Descrizione <> '') ORDER BY PIZ_tabTipoVariazioni.idTipoVariazione, PIZ_tabVariazioni.Descrizione ASC", GlobalLocalDbConnection)
                    ' Joins each variation type with its variations, ordered by type id so each
                    ' type's rows arrive together for the grouping loop. The result becomes table
                    ' index 1 of the shared dataset and stays there after loading, which is where
                    ' GetVariazioneById looks variations up.
                    adapterVar.Fill(_dataSetAnagrafica, "Variazioni")

                    ' Replaces any previous variation-type list.
                    Due_DataContext.TipologieVariazioni = New ListaVariazioni

                    indice = -1
                    subindice = -1

                    progBar.SuspendLayout()
                    progBar.Text = _dataSetAnagrafica.Tables(1).TableName
                    progBar.ResumeLayout()
                    progBar.Refresh()

                    For i As Integer = 0 To _dataSetAnagrafica.Tables(1).Rows.Count - 1

                        If subindice <> CInt(_dataSetAnagrafica.Tables(1).Rows(i)("idTipoVariazione")) Then
                            ' A change of idTipoVariazione opens a new type: indice advances so
                            ' GetByIndex(indice) further down addresses the type just appended.
                            ' Columns are read by name here, unlike the dish loop.
                            indice += 1
                            subindice = CInt(_dataSetAnagrafica.Tables(1).Rows(i)("idTipoVariazione"))

                            If _dataSetAnagrafica.Tables(1).Rows(i)("Descrizione") IsNot DBNull.Value Then
                                _catVariazioniDescrizione = CStr(_dataSetAnagrafica.Tables(1).Rows(i)("Descrizione"))
                            Else
                                _catVariazioniDescrizione = ""
                            End If

                            ' Non-zero turns the ingredient filter on; null leaves it off.
                            If _dataSetAnagrafica.Tables(1).Rows(i)("filtroIngredientiPietanza") IsNot DBNull.Value Then
                                _filtroIngredientiPietanze = IIf(CInt(_dataSetAnagrafica.Tables(1).Rows(i)("filtroIngredientiPietanza")) = 0, False, True)
                            Else
                                _filtroIngredientiPietanze = False
                            End If

                            ' The shared language buffer now takes the type's Descrizione_Lingua
                            ' columns, overwriting what the category loop left in it.
                            Utility.PopolaVettoreDescrizioni(_dataSetAnagrafica.Tables(1).Rows(i), _vettoreDescrizioniLingue, "Descrizione_Lingua")

                            Due_DataContext.TipologieVariazioni.accodaTipologia(subindice, _catVariazioniDescrizione, _vettoreDescrizioniLingue, _filtroIngredientiPietanze)

                        End If

                        ' variazioneId is overwritten for every row, so after loading it holds the
                        ' id of the last variation read.
                        variazioneId = CInt(_dataSetAnagrafica.Tables(1).Rows(i)("idVariazione"))
                        Due_DataContext.TipologieVariazioni.GetByIndex(indice).accodaVariazione(variazioneId, _dataSetAnagrafica.Tables(1).Rows(i))

                        ' DoEvents lets pending window messages run between rows so the progress
                        ' bar repaints; any event handler may therefore run while the catalog is
                        ' half built.
                        Application.DoEvents()

                    Next
                End Using

                progBar.SuspendLayout()
                ' The bar is forced to its maximum whatever the increments added up to.
                progBar.Value = progBar.Maximum
                progBar.ResumeLayout()
                progBar.Refresh()

                Application.DoEvents()

                GC.Collect()

                'DA USARE SOLO IN CREA COMANDA
                'INGREDIENTI
                Due_DataContext.Ingredienti = New ListaIngredienti

                ' -1 makes the first ingredient row with a non-null idArticolo open a new
                ' ingredient.
                Dim idIng As Integer = -1

                ' Sorted by idArticolo so every dish using one ingredient comes together; the call
                ' that adds each dish passes no ingredient id, so it relies on that order.
                Dim sqlSelectI As String = "SELECT PIZ_tabPietanze.idCategoria, tabArticoli.Descrizione as DescIng, PIZ_tabIngredienti.idPietanza, PIZ_tabIngredienti.idArticolo, PIZ_tabPietanze.Descrizione AS descPiet FROM PIZ_tabIngredienti INNER JOIN tabArticoli ON tabArticoli.idArticolo = PIZ_tabIngredienti.idArticolo INNER JOIN PIZ_tabPietanze ON PIZ_tabIngredienti.idPietanza = PIZ_tabPietanze.idPietanza  ORDER BY PIZ_tabIngredienti.idArticolo"

                Using adapterIng As New SqlCeDataAdapter(sqlSelectI, GlobalLocalDbConnection)

                    Using ds_Ingredienti As New DataSet

                        adapterIng.Fill(ds_Ingredienti, "Ingredienti")

                        progBar.SuspendLayout()
                        progBar.Text = "Ingredienti"
                        progBar.Minimum = 0
                        progBar.Value = 0
                        progBar.Maximum = ds_Ingredienti.Tables("Ingredienti").Rows.Count
                        progBar.ResumeLayout()
                        progBar.Refresh()

                        ' Example: rows (ingredient 5, dish 10), (5, 12), (7, 10) create
                        ' ingredient 5 with dishes 10 and 12 and ingredient 7 with dish 10. Rows
                        ' with a null idArticolo are skipped entirely.
                        For i As Integer = 0 To ds_Ingredienti.Tables("Ingredienti").Rows.Count - 1

                            If ds_Ingredienti.Tables("Ingredienti").Rows(i)("idArticolo") IsNot DBNull.Value Then

                                If idIng <> CInt(ds_Ingredienti.Tables("Ingredienti").Rows(i)("idArticolo")) Then
                                    idIng = CInt(ds_Ingredienti.Tables("Ingredienti").Rows(i)("idArticolo"))

                                    'accodo ingrediente
                                    Due_DataContext.Ingredienti.aggiungiIngrediente(CInt(ds_Ingredienti.Tables("Ingredienti").Rows(i)("idArticolo")), CStr(ds_Ingredienti.Tables("Ingredienti").Rows(i)("DescIng")))
                                    ' The bar moves only when a new ingredient starts on a row
                                    ' index divisible by 10, which limits repaints.
                                    If i Mod 10 = 0 Then
                                        progBar.Value = i
                                    End If
                                End If

                                'accoda pietanza
                                Due_DataContext.Ingredienti.aggiungiPietanza_ultimoIngredienteInserito(CInt(ds_Ingredienti.Tables("Ingredienti").Rows(i)("idPietanza")), CInt(ds_Ingredienti.Tables("Ingredienti").Rows(i)("idCategoria")), CStr(ds_Ingredienti.Tables("Ingredienti").Rows(i)("descPiet")))

                            End If

                            Application.DoEvents()

                        Next

                        progBar.SuspendLayout()
                        progBar.Value = ds_Ingredienti.Tables("Ingredienti").Rows.Count
                        progBar.ResumeLayout()
                        progBar.Refresh()

                    End Using

                End Using

                progBar.Text = "Menu del giorno..."
                progBar.Refresh()

                Due_DataContext.MenuDelGiorno = New EasyPDA_SQL.Due.EasyPDA.BO.Due_MenuDelGiorno

                obj = New Due_SettingsHandler
                Dim InserimentoManuale As String
                ' Setting value 0 selects the operator's turno and 1 the category's; any other
                ' value keeps the operator option assigned just before.
                InserimentoManuale = CStr(obj.GetValore("OpzioneInserimentoTurno", 0))
                _opzioneInserimentoTurno = Due_OpzioneInserimentoTurno.OpzioneInserimento_Operatore
                If InserimentoManuale.Equals("0") Then
                    _opzioneInserimentoTurno = Due_OpzioneInserimentoTurno.OpzioneInserimento_Operatore
                ElseIf InserimentoManuale.Equals("1") Then
                    _opzioneInserimentoTurno = Due_OpzioneInserimentoTurno.OpzioneInserimento_Categoria
                End If

                obj = Nothing

                GC.Collect()

                ' Reached only when every step above completed without an exception.
                risultato = True

            Catch ex As Exception
                ' The log prefix reads GetCategorie; the method then returns False because
                ' risultato was never set.
                _log.Error("GetCategorie: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try

            Return risultato
        End Function


        ''' <summary>
        ''' Ottiene o imposta il flag attivo sulla comanda corrente, indicante che la comanda corrente
        ''' è sincronizzata con server. Negli scenari in cui questo flag sia attivo, si suppone che
        ''' la comanda non possieda righe locali non inviate.
        ''' </summary>
        Public Shared Property ComandaCorrenteSincronizzataConServer() As Boolean
            Get
                Return _ComandaCorrenteSincronizzataConServer
            End Get
            Set(ByVal value As Boolean)
                _ComandaCorrenteSincronizzataConServer = value
            End Set
        End Property

        ''' <summary>
        ''' Counts the local rows of the comanda whose bloccata flag is non-zero; any error is
        ''' logged and reported as no blocked rows.
        ''' </summary>
        Public Shared Function HasComandaRigheBloccate(ByVal idComanda As Integer) As Boolean
            Try
                Dim nRighe As Integer = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(Riga) as nRighe from PIZ_tabComande where idComanda=" & idComanda & " and bloccata<>0", GlobalLocalDbConnection, 0)
                If nRighe > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                _log.Error("HasComandaRigheBloccate: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Counts the fiscal rows (nonFiscale 0 or null) of the comanda on the server over the
        ''' shared remote connection; there is no catch, so connection or query errors reach the
        ''' caller.
        ''' </summary>
        Public Shared Function GetCountRigheRemoteFiscali(ByVal idComanda As Integer) As Integer
            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection
            Return Due_DbUtils.ExecuteScalar(Of Integer)("Select count(id) as numRighe from PIZ_tabComande where idComanda=" & idComanda & " and (nonFiscale=0 or nonFiscale is Null)", remCnn, 0)
        End Function

        ''' <summary>
        ''' True when the server holds no fiscal row for the comanda, which also holds when the
        ''' comanda has no rows at all. Example: three rows all with nonFiscale=1 give a count of 0
        ''' and True.
        ''' </summary>
        Public Shared Function AreRigheRemoteComandaTutteNonFiscali(ByVal idComanda As Integer) As Boolean
            Dim nRighe As Integer = GetCountRigheRemoteFiscali(idComanda)
            If nRighe = 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Same count as the remote version, run against the local database.
        ''' </summary>
        Public Shared Function GetCountRigheLocaliFiscali(ByVal idComanda As Integer) As Integer
            Return Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(id) as numRighe from PIZ_tabComande where idComanda=" & idComanda & " and (nonFiscale=0 or nonFiscale is Null)", GlobalLocalDbConnection, 0)
        End Function

        ''' <summary>
        ''' True when no local row is fiscal, including an empty or unknown comanda.
        ''' </summary>
        Public Shared Function AreRigheLocaliComandaTutteNonFiscali(ByVal idComanda As Integer) As Boolean
            Dim nRighe As Integer = GetCountRigheLocaliFiscali(idComanda)
            If nRighe = 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Decides whether the comanda counts as printed from three counts over its main rows. The
        ''' SQL predicate reads as (idRigaMaster_Mezza is null and variazione=0) or variazione is
        ''' null, because AND binds tighter than OR.
        ''' </summary>
        Public Shared Function isComandaStampata(ByVal idComanda As Integer) As Boolean
            Try
                Dim nr As Integer
                isComandaStampata = False
                Dim nrTot As Integer = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(Riga) as nRighe from PIZ_tabComande where idComanda=" & idComanda & " and (idRigaMaster_Mezza is null and variazione=0 or variazione is null) and ((stampataAlmenoUnaVolta<>0 and not stampataAlmenoUnaVolta is null))", GlobalLocalDbConnection, 0)
                Dim nrNonStp As Integer = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(Riga) as nRighe from PIZ_tabComande where idComanda=" & idComanda & " and (idRigaMaster_Mezza is null and variazione=0 or variazione is null) and (rigaStampabile=0)", GlobalLocalDbConnection, 0)
                nr = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(Riga) as nRighe from PIZ_tabComande where idComanda=" & idComanda & " and (idRigaMaster_Mezza is null and variazione=0 or variazione is null)", GlobalLocalDbConnection, 0)
                ' Example: 5 main rows with 3 printed and 2 not printable give 5 = 3 + 2, so True;
                ' 3 printed and 1 not printable give False. A comanda with no rows gives 0 = 0, so
                ' True.
                If nr = nrNonStp Or nr = nrTot Or nr = nrNonStp + nrTot Then
                    isComandaStampata = True
                Else
                    isComandaStampata = False
                End If
            Catch ex As Exception
                ' On error the result stays False from the assignment at the start of the Try.
                _log.Error("isComandaStampata: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try
        End Function

        ''' <summary>
        ''' Reads stampataAlmenoUnaVolta of one row of the comanda, passing False as the default;
        ''' errors are logged and give False.
        ''' </summary>
        Public Shared Function isRigaStampata(ByVal idRiga As Integer, ByVal idComanda As Integer) As Boolean
            Try
                Return Due_DbCeUtils.ExecuteScalar(Of Boolean)("Select stampataAlmenoUnaVolta from PIZ_TabComande where idComanda=" & idComanda & " and riga=" & idRiga, GlobalLocalDbConnection, False)
            Catch ex As Exception
                _log.Error("isRigaStampata: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same read, but the row is found by table and room instead of by comanda id.
        ''' </summary>
        Public Shared Function isRigaStampata(ByVal idRiga As Integer, ByVal idSala As Integer, ByVal idTavolo As Integer) As Boolean
            Try
                Return Due_DbCeUtils.ExecuteScalar(Of Boolean)("Select stampataAlmenoUnaVolta from PIZ_TabComande where idTavolo=" & idTavolo & " and idSala=" & idSala & " and riga=" & idRiga, GlobalLocalDbConnection, False)
            Catch ex As Exception
                _log.Error("isRigaStampata: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Takes idComanda from the local rows of the table, matching on idTavolo only and passing
        ''' -1 as the default.
        ''' </summary>
        Public Shared Function getidComandaFromTavolo(ByVal idTavolo As Integer) As Integer
            Return Due_DbCeUtils.ExecuteScalar(Of Integer)("SELECT PIZ_TabComande.idComanda FROM PIZ_tabComande " & _
                                        " WHERE PIZ_TabComande.idTavolo=" & idTavolo, GlobalLocalDbConnection, -1)
        End Function

        ''' <summary>
        ''' Remote counterpart over the shared server connection, with no catch of its own.
        ''' </summary>
        Public Shared Function getRemoteIdComandaFromTavolo(ByVal idTavolo As Integer) As Integer
            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection
            Return Due_DbUtils.ExecuteScalar(Of Integer)("SELECT PIZ_TabComande.idComanda FROM PIZ_tabComande " & _
                                        " WHERE PIZ_TabComande.idTavolo=" & idTavolo, remCnn, -1)
        End Function

        ''' <summary>
        ''' Next comanda id is the highest local idComanda plus 1, e.g. 41 gives 42. Nothing
        ''' reserves the number, so two calls before any insert return the same id. -1 means the
        ''' local database is unavailable; an exception shows a message and returns 0, the
        ''' Function's default.
        ''' </summary>
        Public Shared Function GetIdComanda() As Integer
            Try

                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return -1
                End If

                Return Due_DbCeUtils.ExecuteScalar(Of Integer)("Select max(idComanda) as MaxComanda from PIZ_tabComande", GlobalLocalDbConnection, 0) + 1
            Catch ex As Exception
                MessageBox.Show("GetIdComanda: " & Due_ReflectionUtils.GetReadableMessage(ex))
                _log.Error("GetIdComanda: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try
        End Function

        ''' <summary>
        ''' Same computation run inside the given transaction, so rows inserted earlier in it but
        ''' not yet committed count toward the maximum.
        ''' </summary>
        Public Shared Function GetIdComanda_Transaction(ByRef m_trans As SqlCeTransaction) As Integer
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return -1
                End If

                Return Due_DbCeUtils.ExecuteScalar(Of Integer)("Select max(idComanda) as MaxComanda from PIZ_tabComande", GlobalLocalDbConnection, m_trans, 0) + 1
            Catch ex As Exception
                MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
                _log.Error("getIdComanda_Transaction: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try
        End Function

        ''' <summary>
        ''' Counts distinct comande that have a row with statoComandaPDA set, as AccodaComandaLocale
        ''' does; the count is also stored in the shared countComandeSospese. Returns 0 when the
        ''' database is unavailable or the query fails.
        ''' </summary>
        Public Shared Function GetCountComandeSospeseLocali() As Integer
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return 0
                End If

                Using adapter As New SqlCeDataAdapter("Select distinct idComanda from PIZ_tabComande where statoComandaPDA is not null", GlobalLocalDbConnection)
                    Using ds_ComandeSospese As New DataSet
                        adapter.Fill(ds_ComandeSospese, "ComandeSospese")
                        countComandeSospese = ds_ComandeSospese.Tables(0).Rows.Count
                        Return ds_ComandeSospese.Tables(0).Rows.Count
                    End Using
                End Using
            Catch ex As Exception
                _log.Error("CountComandeSospeseLocali: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Deletes every local row of the table in that room, queued rows included, so a comanda
        ''' waiting to be sent goes too.
        ''' </summary>
        Public Shared Function ClearComandaLocale(ByVal idSala As Integer, ByVal idTavolo As Integer) As Boolean
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return False
                End If
                Due_DbCeUtils.ExecuteNonQuery("Delete from PIZ_tabComande where idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala), GlobalLocalDbConnection)
                Return True

            Catch ex As Exception
                MessageBox.Show("ClearComandaLocale: " & Due_ReflectionUtils.GetReadableMessage(ex))
                _log.Error("ClearComandaLocale: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Ottiene un flag indicante se esiste una comanda locale sospesa (non inviata al server) comprendente il tavolo relativo.
        ''' </summary>
        Private Shared Function EsisteComandaLocaleDaInviare(ByVal idSala As Integer, ByVal idTavolo As Integer) As Boolean
            ' True when any local row of the table in that room has statoComandaPDA set. An
            ' exception shows a message and returns False, the Function's default.
            Try
                Dim nRighe As Integer

                nRighe = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(idComanda) as nRighe from PIZ_tabComande where idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala) & " and statoComandaPDA is not null", GlobalLocalDbConnection, 0)

                Return CBool(IIf(nRighe > 0, True, False))

            Catch ex As Exception
                MessageBox.Show("EsisteComandaLocaleDaInviare: " & Due_ReflectionUtils.GetReadableMessage(ex))
                _log.Error("EsisteComandaLocaleDaInviare: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try
        End Function

        ''' <summary>
        ''' Ottiene il tipo di modifica della comanda sospesa per il tavolo indicato.
        ''' </summary>
        ''' <returns>True per comanda di modifica, False per comanda nuova</returns>
        Private Shared Function GetTipoModificaComandaLocale(ByVal idTavolo As Integer) As Boolean
            ' Reads statoComandaPDA from the first queued row of the table, in any room.
            ' AccodaComandaLocale writes 1 for a modification and 0 for a new comanda, so non-zero
            ' gives True; no queued row, a null value or an error gives False.
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return False
                End If
                Using adapter As New SqlCeDataAdapter("Select statoComandaPDA from PIZ_tabComande where statoComandaPDA is not null and idTavolo=" & CStr(idTavolo), GlobalLocalDbConnection)
                    Using dsComanda As New DataSet
                        adapter.Fill(dsComanda, "StatoComanda")
                        If dsComanda.Tables(0).Rows.Count <> 0 Then
                            If Not dsComanda.Tables(0).Rows(0)(0) Is DBNull.Value Then
                                Return CBool(IIf(CInt(dsComanda.Tables(0).Rows(0)(0)) = 0, False, True))
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    End Using
                End Using
            Catch ex As Exception
                MessageBox.Show("GetTipoModificaComandaLocale: " & Due_ReflectionUtils.GetReadableMessage(ex))
                _log.Error("GetTipoModificaComandaLocale: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Ottiene un flag indicante se la comanda locale del tavolo sia stata recuperata dal server
        ''' e risulti quindi sincronizzata con esso.
        ''' </summary>
        Private Shared Function IsComandaLocaleSincronizzataConServer(ByVal idTavolo As Integer) As Boolean
            ' True when at least one local row of the table carries
            ' comandaSincronizzataConServer=1, which is set after RecuperaComandaServer copies the
            ' server's rows down. InviaComandaAServer uses this to decide whether the old server
            ' rows are deleted.
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return False
                End If
                Using adapter As New SqlCeDataAdapter("Select top(1) comandaSincronizzataConServer from PIZ_tabComande where comandaSincronizzataConServer=1 and idTavolo=" & CStr(idTavolo), GlobalLocalDbConnection)
                    Using dsComanda As New DataSet
                        adapter.Fill(dsComanda, "StatoComanda")
                        If dsComanda.Tables(0).Rows.Count <> 0 Then
                            Return CBool(dsComanda.Tables(0).Rows(0)(0))
                        Else
                            Return False
                        End If
                    End Using
                End Using
            Catch ex As Exception
                MessageBox.Show("IsComandaLocaleSincronizzataConServer: " & Due_ReflectionUtils.GetReadableMessage(ex))
                _log.Error("IsComandaLocaleSincronizzataConServer: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Flags every local row of the table, in any room, as copied from the server.
        ''' </summary>
        Private Shared Function ImpostaComandaLocaleComeSincronizzataConServer(ByVal idTavolo As Integer) As Boolean
            Try
                Due_DbCeUtils.ExecuteNonQuery("UPDATE PIZ_tabComande SET comandaSincronizzataConServer=" & 1 & " WHERE idTavolo=" & CStr(idTavolo), GlobalLocalDbConnection)
                Return True
            Catch ex As Exception
                _log.Error("ImpostaComandaLocaleComeSincronizzataConServer: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Removes the table's local rows that were never queued, keeping rows with statoComandaPDA
        ''' set so a comanda waiting to be sent survives. Unlike most queries in this class, the ids
        ''' travel as parameters.
        ''' </summary>
        Private Shared Sub CleanupLocalDb(ByVal idSala As Integer, ByVal idTavolo As Integer)
            Dim sp As New SortedList(Of String, Object)
            sp.Add("idSala", idSala)
            sp.Add("idTavolo", idTavolo)

            Due_DbCeUtils.ExecuteNonQuery("delete from PIZ_TabComande where idSala=@idSala and idTavolo=@idTavolo and statoComandaPDA IS NULL", GlobalLocalDbConnection, sp, System.Data.CommandType.Text)
        End Sub

        ''' <summary>
        ''' Recupera dal server un'eventuale comanda attiva sul tavolo specificato.
        ''' Restituisce inoltre un flag indicante se esiste una comanda locale non inviata al server.
        ''' </summary>
        Public Shared Function RecuperaComandaServer(ByVal idSala As Integer, _
                                                     ByVal idTavolo As Integer, _
                                                     ByRef esisteComandaLocaleDaInviareAlServer As Boolean, _
                                                     ByRef problemaRete As Boolean, _
                                                     ByRef modificareComandaPDA As Boolean) As Boolean
            ' Returns True when the table is ready for editing: either the user chose to keep a
            ' queued local comanda, or the server's rows were copied into the local table. Returns
            ' False when the user declines, the server does not answer or an error occurs, with
            ' problemaRete True in the last two cases. modificareComandaPDA is written only when a
            ' queued comanda exists.
            Dim risultato As Boolean

            Try
                ' Runs first so leftover, unqueued rows of this table cannot be taken for the
                ' comanda being recovered.
                CleanupLocalDb(idSala, idTavolo)

                risultato = False
                esisteComandaLocaleDaInviareAlServer = False
                problemaRete = False
                Dim listaArticoliDaInviareGiacenzaLight As List(Of Pietanza) = Nothing
                Dim comandaDaInviareEsistente As Boolean = False

                If EsisteComandaLocaleDaInviare(idSala, idTavolo) Then
                    esisteComandaLocaleDaInviareAlServer = True
                    'Mostra messaggio all'utente indicando la presenza di una comanda non inviata al server.
                    If MsgBox("Esiste una comanda ancora da inviare. Modificare la comanda del palmare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                        ' Answering No leaves the queued comanda untouched and returns without
                        ' contacting the server.
                        modificareComandaPDA = False
                        Return False
                    Else
                        modificareComandaPDA = True
                        comandaDaInviareEsistente = True
                        risultato = GetTipoModificaComandaLocale(idTavolo)
                    End If
                End If

                If comandaDaInviareEsistente = False Then
                    Due_DbCeUtils.ExecuteNonQuery("Delete from PIZ_tabComande where idTavolo=" & idTavolo & " and idSala=" & idSala, GlobalLocalDbConnection)

                    ' No reply from the server: problemaRete is set and the method stops, with the
                    ' table's local rows already cleared.
                    If Not Due_NetUtils.PingServer("RecuperaComandaServer", True) Then
                        problemaRete = True
                        _log.Warn("RecuperaComandaServer: Nessuna copertura di rete")
                        MsgBox("Impossibile recuperare la comanda. Nessuna copertura di rete")
                        Return False
                    End If

                    Dim remoteConnection As SqlConnection = GetNewOpenedRemoteServerConnection()

                    ' Copies only ordinary rows: fixed-menu rows, rows linked through
                    ' idRigaMaster_Mezza and rows with a tipoComposizione stay on the server.
                    ' InviaComandaAServer deletes with the same filter, so a resend never touches
                    ' those rows.
                    Using adapter As New SqlDataAdapter("Select * from PIZ_tabComande where idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala) & " and (MenuFisso=0 or MenuFisso is null) and (idRigaMaster_Mezza is null) and tipoComposizione is null", remoteConnection)
                        Using dsComandaServer As New DataSet

                            adapter.Fill(dsComandaServer, "ComandaServer")
                            ' Server rows get local numbering before insertion: one new idComanda
                            ' for all of them and consecutive row ids. Example: local maxima
                            ' idComanda 7 and id 120 give every copied row idComanda 8 and ids
                            ' 121, 122, 123 and so on.
                            Dim idC As Integer = GetIdComanda()
                            Dim idR As Integer = NewIdComanda()
                            Dim m_riga As DataRow
                            For Each m_riga In dsComandaServer.Tables(0).Rows
                                m_riga.BeginEdit()
                                m_riga("idComanda") = idC
                                m_riga("id") = idR
                                m_riga.EndEdit()
                                idR = idR + 1
                            Next

                            ' Writes the renumbered rows into the local PIZ_tabComande table.
                            Using tablesFiller As New Due_LocalDatabaseTablesFiller
                                tablesFiller.FillLocalTable("PIZ_tabComande", dsComandaServer, GlobalLocalDbConnection)
                            End Using

                            ' Marks the copy as coming from the server; InviaComandaAServer checks
                            ' this mark before deleting the server's old rows.
                            ImpostaComandaLocaleComeSincronizzataConServer(idTavolo)
                        End Using
                    End Using

                    ' Refreshes the light stock of every dish that uses it from the server's
                    ' Giacenza. Each server row is matched by idPietanza against the list returned
                    ' by GetListaArticoliClone; unmatched ids are skipped, and -1 and 0 are passed
                    ' as defaults for id and stock.
                    Using objAdp As New SqlDataAdapter("Select idPietanza,Giacenza from PIZ_tabPietanze where UseGiacenzaLight<>0 and not UseGiacenzaLight is null", remoteConnection)
                        Using dsGiaLight As New DataSet
                            objAdp.Fill(dsGiaLight, "PietanzaConGiacLight")

                            listaArticoliDaInviareGiacenzaLight = Due_DataContext.Categorie.GetListaArticoliClone
                            For Each rGiacLight As DataRow In dsGiaLight.Tables(0).Rows
                                Dim idPietanza As Integer = Due_MathUtils.ToInt32NotNullable(rGiacLight("idPietanza"), -1)
                                Dim item As Pietanza = _
                                    (From x As Pietanza _
                                    In listaArticoliDaInviareGiacenzaLight Where (x.getIdPietanza = idPietanza)).FirstOrDefault()

                                If item IsNot Nothing Then
                                    Dim giacenzaLight As Double = Due_MathUtils.ToDoubleNotNullable(rGiacLight("Giacenza"), 0)
                                    item.SetGiacenzaLight(giacenzaLight)
                                End If
                            Next

                        End Using
                    End Using

                End If
                risultato = True
                Return True

            Catch ex As Exception
                _log.Error("RecuperaComandaServer: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                MsgBox("Errore durante il recupero della comanda: " & Due_ReflectionUtils.GetReadableMessage(ex))
                ' Every exception is reported through problemaRete, whether network-related or
                ' not.
                problemaRete = True
                Return False
            End Try
        End Function

        Public Shared Function InviaComandaAServer(ByVal idTavolo As Integer, _
                                                   ByVal idSala As Integer, _
                                                   ByVal comandaModificata As Boolean, _
                                                   ByRef idComandaServer As Integer, _
                                                   ByRef comandaAccodata As Boolean, _
                                                   ByRef indexMessaggioStampaServer As Integer, _
                                                   ByVal inviaMessaggioStampa As Boolean) As Boolean

            ' Sends the table's local comanda to the server in one transaction. For a modification
            ' it reads the old ids and, if the local copy came from the server, deletes the old
            ' rows; then it inserts every local row through INSERISCI_RIGACOMANDA, optionally
            ' writes a print message, reads the new idComanda and moves payments to it. True means
            ' committed and local rows deleted; on any failure the transaction is rolled back
            ' where possible, the comanda is queued locally and False is returned.
            Try
                'Indice del messaggio di stampa creato sul server.
                indexMessaggioStampaServer = -1

                'Setto la variabile che conterrà il nuovo ID della comanda inviata al server, letto successivamente.
                idComandaServer = -1

                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return False
                End If

                Dim remoteCnn As SqlConnection

                Dim comandaModificataOriginaleSincronizzata As Boolean = False

                ' Read before the remote work starts, because the local rows carrying the flag are
                ' deleted only after a successful commit.
                comandaModificataOriginaleSincronizzata = IsComandaLocaleSincronizzataConServer(idTavolo)

                comandaAccodata = False
                ' Borrows the shared remote connection; the transaction below is opened on it and
                ' lasts until the commit or rollback.
                remoteCnn = GetNewOpenedRemoteServerConnection()

                If Not remoteCnn Is Nothing Then
                    If remoteCnn.State = ConnectionState.Open Then

                        ' Stay -1 for a new comanda or when the server has no rows for the table;
                        ' ID_CONTOSEPARATO then receives -1 and the payment update matches
                        ' IDCOMANDA=-1.
                        Dim idContoSeparatoPreModifica As Integer = -1
                        Dim idComandaPreModifica As Integer = -1

                        ' Every remote write from here on uses sqlTrans, so a rollback removes the
                        ' deletion, the inserted rows, the print message and the payment update
                        ' together.
                        Using sqlTrans As SqlTransaction = remoteCnn.BeginTransaction()
                            Dim rollbackEseguito As Boolean = False
                            Try
                                'Recupero degli ID della comanda precedente sul server
                                If comandaModificata Then
                                    If Not Due_NetUtils.PingServer("InviaComandaAServer", True) Then
                                        Throw New Exception("Il server non risponde, impossibile ottenere gli ID di riferimento")
                                    End If
                                    Using cmd As SqlCommand = New SqlCommand("Select idComanda, idcontoseparato from PIZ_tabComande where idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala), remoteCnn)
                                        cmd.Transaction = sqlTrans
                                        Using dr As SqlDataReader = cmd.ExecuteReader
                                            ' Only the first returned row is read, with 0 passed
                                            ' as the default for each id.
                                            If dr.Read Then
                                                idComandaPreModifica = Due_MathUtils.ToInt32NotNullable(dr, "idComanda", 0)
                                                idContoSeparatoPreModifica = Due_MathUtils.ToInt32NotNullable(dr, "idcontoseparato", 0)
                                            End If
                                        End Using
                                    End Using

                                    'Cancella la comanda precedente.
                                    If Not Due_NetUtils.PingServer("InviaComandaAServer", True) Then
                                        Throw New Exception("Il server non risponde, impossibile eliminare i records della vecchia comanda")
                                    End If

                                    ' The old rows are deleted only when the local comanda was
                                    ' copied from the server; otherwise the new rows are inserted
                                    ' next to those already there. The filter matches the recovery
                                    ' filter, so rows left out of the copy survive.
                                    If comandaModificataOriginaleSincronizzata Then
                                        Due_DbUtils.ExecuteNonQuery("DELETE FROM PIZ_TabComande WHERE idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala) & " AND (MenuFisso=0 or MenuFisso is null) and (idRigaMaster_Mezza is null) and tipoComposizione is null", _
                                                                    remoteCnn, sqlTrans)
                                        rollbackEseguito = True
                                        _log.Info("Deleted old order WHERE idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala))
                                    Else
                                        _log.Info("Old order NOT DELETED on server, because order was not synchronized (idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala) & ")")
                                    End If
                                End If

                                'Gestione inversione stampa diretta
                                '--------------------------------------------------------------
                                Dim comuniAdapterString As String
                                Dim comuniOrderByString As String

                                ' With setting 0 rows go out by Ordinamento-2*(Ordinamento%1000)
                                ' descending: for non-negative integers the thousands blocks run
                                ' from highest to lowest and rows inside a block ascend. Example:
                                ' 2001 maps to 1999, 2003 to 1997, 1005 to 995, so they are sent
                                ' as 2001, 2003, 1005. Any other value sends plain ascending
                                ' Ordinamento.
                                If EasyPDA_Settings.SettingsHandler.Settings.GetString("InvertiOrdineInvioComanda") = "0" Then
                                    comuniOrderByString = " ORDER BY ([Ordinamento]-2*([Ordinamento] % 1000)) desc"
                                Else
                                    comuniOrderByString = " ORDER BY [Ordinamento] "
                                End If

                                comuniAdapterString = "Select * from PIZ_tabComande " & _
                                                                "where idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala) & " and (MenuFisso=0 or MenuFisso is null) and (idRigaMaster_Mezza is null)" & comuniOrderByString

                                ' The local rows are read through a data reader on the shared
                                ' local connection while each one is written to the server, so the
                                ' local connection stays busy until the loop ends.
                                Using comuniAdapter As New SqlCeCommand(comuniAdapterString, GlobalLocalDbConnection)
                                    Using comuniReader As SqlCeDataReader = comuniAdapter.ExecuteReader

                                        'Copia tutte le righe della comanda nel db remoto
                                        If Not Due_NetUtils.PingServer("InviaComandaAServer", True) Then
                                            Throw New Exception("Il server non risponde, impossibile inviare le righe della comanda")
                                        End If

                                        While comuniReader.Read
                                            ' One parameter set per local row, keyed by the stored
                                            ' procedure's parameter names; table and room come
                                            ' from the arguments, and ID_COMANDA_CREATA is always
                                            ' 0.
                                            Dim listaCampi As New SortedList(Of String, Object)
                                            listaCampi.Add("ID_TAVOLO", idTavolo)
                                            listaCampi.Add("ID_SALA", idSala)

                                            listaCampi.Add("IS_VARIAZIONE", comuniReader("variazione"))
                                            listaCampi.Add("ID_PIETANZA", comuniReader("idArticolo"))
                                            listaCampi.Add("ID_CATEGORIA", comuniReader("cat"))

                                            listaCampi.Add("FORMATO", comuniReader("formato"))
                                            listaCampi.Add("DESCRIZIONE_RIGA", comuniReader("descrizione"))

                                            listaCampi.Add("DESCRIZIONE_RIGA_LINGUA_1", comuniReader("descrizione_Lingua_1"))
                                            listaCampi.Add("DESCRIZIONE_RIGA_LINGUA_2", comuniReader("descrizione_Lingua_2"))
                                            listaCampi.Add("DESCRIZIONE_RIGA_LINGUA_3", comuniReader("descrizione_Lingua_3"))
                                            listaCampi.Add("DESCRIZIONE_RIGA_LINGUA_4", comuniReader("descrizione_Lingua_4"))

                                            listaCampi.Add("QTA_RIGA", comuniReader("qta"))
                                            listaCampi.Add("QTA_PREMODIFICA_RIGA", comuniReader("qtaPreModifica"))

                                            listaCampi.Add("PREZZO_RIGA", comuniReader("prezzo"))
                                            listaCampi.Add("ID_LISTINO", comuniReader("idListino"))
                                            listaCampi.Add("TURNO_RIGA", comuniReader("turno"))
                                            listaCampi.Add("TURNO_PREMODIFICA", comuniReader("turnoPreModifica"))
                                            listaCampi.Add("ALIQUOTA_IVA", comuniReader("aIva"))
                                            listaCampi.Add("ID_UTENTE", comuniReader("idUtente"))

                                            listaCampi.Add("STAMPA", comuniReader("stampa"))
                                            listaCampi.Add("MODIFICATO", comuniReader("modificato"))
                                            listaCampi.Add("ELIMINATO", comuniReader("eliminato"))
                                            ' The pre-modification description is chosen by
                                            ' GetFirstNotEmptyAndNotNullStringObject from
                                            ' descrizionePreModifica and descrizione, each read as
                                            ' an empty string when missing.
                                            listaCampi.Add("DESCRIZIONE_PREMODIFICA", Due_StringUtils.GetFirstNotEmptyAndNotNullStringObject(Due_StringUtils.ToString(comuniReader, "descrizionePreModifica", String.Empty), _
                                                                                                                                             Due_StringUtils.ToString(comuniReader, "descrizione", String.Empty)))

                                            listaCampi.Add("DESCRIZIONE_PREMODIFICA_LINGUA_1", Due_StringUtils.ToString(comuniReader, "descrizionePreModifica_Lingua_1", String.Empty))
                                            listaCampi.Add("DESCRIZIONE_PREMODIFICA_LINGUA_2", Due_StringUtils.ToString(comuniReader, "descrizionePreModifica_Lingua_2", String.Empty))
                                            listaCampi.Add("DESCRIZIONE_PREMODIFICA_LINGUA_3", Due_StringUtils.ToString(comuniReader, "descrizionePreModifica_Lingua_3", String.Empty))
                                            listaCampi.Add("DESCRIZIONE_PREMODIFICA_LINGUA_4", Due_StringUtils.ToString(comuniReader, "descrizionePreModifica_Lingua_4", String.Empty))

                                            listaCampi.Add("BLOCCATA", comuniReader("bloccata"))
                                            listaCampi.Add("STAMPATA_ALMENOUNAVOLTA", comuniReader("stampataAlmenoUnaVolta"))
                                            listaCampi.Add("STAMPABILE", comuniReader("rigaStampabile"))

                                            listaCampi.Add("TIPO_VARIAZIONE", comuniReader("tipoVariazione"))
                                            listaCampi.Add("SEGNALAZIONE", comuniReader("segnalazione"))

                                            listaCampi.Add("ORA_INSERIMENTO_RIGA", comuniReader("ora"))
                                            listaCampi.Add("ID_COMANDA_CREATA", 0)

                                            ' Every row gets the separate account id read from the
                                            ' previous server comanda, or -1.
                                            listaCampi.Add("ID_CONTOSEPARATO", idContoSeparatoPreModifica)

                                            listaCampi.Add("IDMENUDELGIORNO", comuniReader("idMenuDelGiorno"))

                                            'inserisce le records della comanda .
                                            Due_DbUtils.ExecuteNonQuery(remoteCnn, "INSERISCI_RIGACOMANDA", sqlTrans, listaCampi, System.Data.CommandType.StoredProcedure)
                                        End While
                                    End Using
                                End Using

                                ' The print request is written inside the same transaction, so it
                                ' disappears on rollback; SendMessageToServer returns -1 on any
                                ' error, and that aborts the whole send.
                                If inviaMessaggioStampa Then
                                    indexMessaggioStampaServer = SendMessageToServer(sqlTrans, remoteCnn, idTavolo, idSala, "STAMPACONF", "", "", "", NomePalmare, "", "", "", "", False) 'per ora solo il comando di stampa completa

                                    If indexMessaggioStampaServer = -1 Then
                                        Throw New Exception("Impossibile stampare la comanda.", Nothing)
                                    End If
                                End If

                                'recupero ID_COMANDA appena inserita
                                If Not Due_NetUtils.PingServer("InviaComandaAServer", True) Then
                                    Throw New Exception("Il server non risponde, impossibile recuperare il nuovo ID COMANDA")
                                End If
                                ' Read inside the transaction so the rows just inserted are
                                ' visible; the first row's idComanda is taken, with 0 passed as
                                ' the default.
                                idComandaServer = Due_DbUtils.ExecuteScalar(Of Integer)("Select idComanda from PIZ_tabComande where idTavolo=" & CStr(idTavolo) & " and idSala=" & CStr(idSala), remoteCnn, sqlTrans, 0)

                                'AGGIORNO PAGAMENTI DEI CONTI GESTITI
                                If Not Due_NetUtils.PingServer("InviaComandaAServer", True) Then
                                    Throw New Exception("Il server non risponde, impossibile aggiornare i pagamenti dei conti")
                                End If
                                ' Payments recorded under the previous idComanda are moved to the
                                ' id now carried by the inserted rows.
                                Due_DbUtils.ExecuteNonQuery("UPDATE PIZ_tabPagamentiConti SET IDCOMANDA=" & CStr(idComandaServer) & " WHERE IDCOMANDA=" & CStr(idComandaPreModifica), _
                                                            remoteCnn, sqlTrans)

                                ' Commit is retried for as long as the user answers Yes; answering
                                ' No throws, and the catch below then attempts a rollback and
                                ' queues the comanda locally.
                                Dim commitDone As Boolean = False
                                While Not commitDone
                                    Try
                                        sqlTrans.Commit()
                                        commitDone = True
                                    Catch exCommit As Exception
                                        commitDone = False
                                        _log.Error("Cannot commit:" & exCommit.ToString, exCommit)
                                        If MessageBox.Show("Impossibile confermare la transazione corrente. Tentare nuovamente ?", "Errore", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                                            Throw New InvalidOperationException("Impossibile committare la transazione")
                                        End If
                                    End Try
                                End While

                            Catch exI As Exception
                                ' Any failure inside the transaction lands here: the user is told,
                                ' a rollback is attempted, and the comanda is queued locally
                                ' before False is returned.
                                _log.Error("Errore durante l'invio della comanda: " & Due_ReflectionUtils.GetExtendedDescription(exI), exI)
                                MsgBox("Errore durante l'invio della comanda. L'operazione verrà annullata.", MsgBoxStyle.Critical, "Errore")

                                Dim rollbackDone As Boolean = False
                                Dim abortRollback As Boolean = False
                                ' Rollback is retried until it succeeds or the user gives up;
                                ' either way execution moves on to local queueing.
                                While Not rollbackDone And Not abortRollback
                                    Try
                                        sqlTrans.Rollback()
                                        rollbackDone = True
                                        MessageBox.Show("Invio della comanda correttamente annullato. La comanda verrà accodata", "Attenzione")
                                    Catch exRoll As Exception
                                        rollbackDone = False
                                        _log.Error("Cannot rollback:" & Due_ReflectionUtils.GetExtendedDescription(exI), exI)
                                        If MessageBox.Show("Impossibile completare l'annullamento dell'invio della comanda. Tentare nuovamente ?", "Errore", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                                            abortRollback = True
                                        End If
                                    End Try
                                End While

                                'La comanda viene accodata localmente per un successivo invio
                                comandaAccodata = AccodaComandaLocale(idTavolo, comandaModificata)
                                ' The local rows are still present, because they are deleted only
                                ' after a commit, so marking them queued keeps the comanda for a
                                ' later send.
                                If Not comandaAccodata Then
                                    MsgBox("Errore durante l'accodamento della comanda locale (1)", MsgBoxStyle.Critical, "Errore")
                                End If
                                If Not (exI.InnerException Is Nothing) Then
                                    _log.Error("Inner exception: " & Due_ReflectionUtils.GetExtendedDescription(exI), exI.InnerException)
                                End If
                                Return False
                            End Try
                        End Using


                        'AZZERAMENTO DELLE MODIFICHE DEL TAVOLO IN PIZ_TABCOMANDE MEDIANTE ELIMINAZIONE DELLA COMANDA LOCALE
                        Due_DbCeUtils.ExecuteNonQuery("Delete from PIZ_TabComande where idTavolo=" & idTavolo & " and idSala=" & idSala, GlobalLocalDbConnection)

                        ' Reached only after a successful commit; the table's local rows were just
                        ' deleted, which also removes their sync flag and queued state.
                        Return True
                    Else
                        'La comanda viene accodata per l'invio, poiché la connessione remota non è aperta.
                        comandaAccodata = AccodaComandaLocale(idTavolo, comandaModificata)
                        ' The shared connection exists but is not open, so no remote work is tried
                        ' and the comanda is queued instead.
                        If Not comandaAccodata Then
                            MsgBox("Errore durante l'accodamento della comanda locale (2)", MsgBoxStyle.Critical, "Errore")
                        End If
                        Return False
                    End If
                Else
                    'La comanda viene accodata per l'invio, poiché la connessione remota non è disponibile.
                    comandaAccodata = AccodaComandaLocale(idTavolo, comandaModificata)
                    ' Without a connection object the comanda is queued and the method falls
                    ' through to return False, the Function's default.
                    If Not comandaAccodata Then
                        MsgBox("Errore durante l'accodamento della comanda locale (3)", MsgBoxStyle.Critical, "Errore")
                    End If
                End If
            Catch ex As Exception
                ' Catches failures outside the transaction block, for example from
                ' GetNewOpenedRemoteServerConnection when the server cannot be opened; the comanda
                ' is queued and False is returned by default.
                _log.Error("Errore durante l'invio della comanda: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                MsgBox("Errore durante l'invio della comanda", MsgBoxStyle.Critical, "Errore")

                'La comanda viene accodata per l'invio.
                comandaAccodata = AccodaComandaLocale(idTavolo, comandaModificata)
                If Not comandaAccodata Then
                    MsgBox("Errore durante l'accodamento della comanda locale (4)", MsgBoxStyle.Critical, "Errore")
                End If

                If Not (ex.InnerException Is Nothing) Then
                    _log.Error("Inner exception: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex.InnerException)
                End If
            End Try
        End Function

        ''' <summary>
        ''' Marks every local row of the table, in any room, as queued: statoComandaPDA becomes 1
        ''' for a modification and 0 for a new comanda. Any non-null value counts as queued for
        ''' EsisteComandaLocaleDaInviare and GetCountComandeSospeseLocali, and the 0/1 value is read
        ''' back by GetTipoModificaComandaLocale. Returns False only when the update throws.
        ''' </summary>
        Public Shared Function AccodaComandaLocale(ByVal idTavolo As Integer, ByVal modifica As Boolean) As Boolean
            Try
                'Mette lo stato della comanda da inviare al server in attesa di invio in modalità di accodamento.
                Due_DbCeUtils.ExecuteNonQuery("UPDATE PIZ_tabComande SET statoComandaPDA=" & CStr(IIf(modifica, 1, 0)) & " WHERE idTavolo=" & CStr(idTavolo), GlobalLocalDbConnection)
                Return True
            Catch ex As Exception
                _log.Error("AccodaComandaLocale: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Creates a message on the server through INSERISCI_MESSAGGIO, on the connection and
        ''' transaction the caller passes, and returns the index the procedure writes into its
        ''' output parameter. Every failure is logged and turned into -1, so callers check for -1
        ''' instead of catching exceptions.
        ''' </summary>
        Public Shared Function SendMessageToServer(ByVal transaction As SqlTransaction, _
                                                   ByVal serverConn As SqlConnection, _
                                                   ByVal idTavolo As Integer, _
                                                   ByVal idSala As Integer, _
                                                   ByVal tipoMessaggio As String, _
                                                   ByVal testoMessaggio As String, _
                                                   ByVal messaggio1 As String, _
                                                   ByVal messaggio2 As String, _
                                                   ByVal utenteMittente As String, _
                                                   ByVal utenteDestinatario As String, _
                                                   ByVal ipMittente As String, _
                                                   ByVal ipDestinatario As String, _
                                                   ByVal idStampanti As String, _
                                                   ByVal stampaCompleta As Boolean) As Integer

            Try
                ' A missing ping reply is thrown only to be caught just below, so it too ends as
                ' -1.
                If Not Due_NetUtils.PingServer("SendMessageToServer", True) Then
                    Throw New InvalidOperationException("Il server non risponde")
                End If

                Using cmd As New SqlCommand("INSERISCI_MESSAGGIO", serverConn, transaction)
                    cmd.CommandType = CommandType.StoredProcedure

                    cmd.Parameters.Add("@ID_TAVOLO", idTavolo)
                    cmd.Parameters.Add("@ID_SALA", idSala)
                    cmd.Parameters.Add("@TIPO_MESSAGGIO", tipoMessaggio)
                    cmd.Parameters.Add("@TESTO_MESSAGGIO", testoMessaggio)
                    cmd.Parameters.Add("@MESSAGGIO1", messaggio1)
                    cmd.Parameters.Add("@MESSAGGIO2", messaggio2)
                    cmd.Parameters.Add("@UTENTE_MITTENTE", utenteMittente)
                    cmd.Parameters.Add("@UTENTE_DESTINATARIO", utenteDestinatario)
                    cmd.Parameters.Add("@IP_MITTENTE", ipMittente)
                    cmd.Parameters.Add("@IP_DESTINATARIO", ipDestinatario)
                    cmd.Parameters.Add("@ID_STAMPANTI", idStampanti)
                    cmd.Parameters.Add("@STAMPA_COMPLETA", stampaCompleta)
                    ' The current user id comes from the shared idUtenteGlobal, not from the
                    ' arguments.
                    cmd.Parameters.Add("@IDUTENTE", idUtenteGlobal)

                    ' Declared as a 64-bit output and converted to Integer after execution, with
                    ' -1 passed as the default.
                    Dim outParam As New SqlParameter
                    outParam.Direction = ParameterDirection.Output
                    outParam.ParameterName = "@INDEX_MESSAGGIO_CREATO"
                    outParam.DbType = DbType.Int64
                    cmd.Parameters.Add(outParam)

                    'Esecuzione query e invio parametri.
                    cmd.ExecuteNonQuery()

                    Return Due_MathUtils.ToInt32NotNullable(cmd.Parameters("@INDEX_MESSAGGIO_CREATO").Value, -1)

                End Using
            Catch ex As Exception
                _log.Error("SendMessageToServer: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' Passes every (dish, article) pair of PIZ_TabIngredienti to
        ''' Categorie.AddArticoloDistintaBase, in idPietanza order; a null id is sent as -1 rather
        ''' than skipped. There is no catch, so errors reach AggiornaCategorie, which must have
        ''' filled Categorie beforehand.
        ''' </summary>
        Private Shared Sub PopulateDistintaBase()
            Using adapter As SqlCeDataAdapter = New SqlCeDataAdapter("Select idPietanza,idArticolo from PIZ_TabIngredienti order by idPietanza", GlobalLocalDbConnection)
                Using dsDistinta As DataSet = New DataSet
                    adapter.Fill(dsDistinta, "Ingredienti")
                    Dim idPiet As Integer
                    Dim idArt As Integer
                    For i = 0 To dsDistinta.Tables(0).Rows.Count - 1
                        idArt = -1
                        idPiet = -1
                        If Not dsDistinta.Tables(0).Rows(i)("idArticolo") Is DBNull.Value Then
                            idArt = CInt(dsDistinta.Tables(0).Rows(i)("idArticolo"))
                        End If
                        If Not dsDistinta.Tables(0).Rows(i)("idPietanza") Is DBNull.Value Then
                            idPiet = CInt(dsDistinta.Tables(0).Rows(i)("idPietanza"))
                        End If
                        Application.DoEvents()
                        Due_DataContext.Categorie.AddArticoloDistintaBase(idPiet, idArt)
                    Next
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Reads the user's language id through tabPersonale joined to tabUtenti, with 0 passed as
        ''' the default; AggiornaCategorie treats 0 as the base language.
        ''' </summary>
        Public Shared Function GetLinguaUtente(ByVal idUtente As Integer) As Integer
            Return Due_DbCeUtils.ExecuteScalar(Of Integer)("Select tabPersonale.idLingua from tabPersonale inner join tabUtenti on tabUtenti.idUtente=tabPersonale.idUtente where tabPersonale.idUtente=" & idUtente, GlobalLocalDbConnection, 0)
        End Function

        ''' <summary>
        ''' Font name for the language, with Tahoma passed as the default.
        ''' </summary>
        Public Shared Function GetFontLingua(ByVal idLingua As Integer) As String
            Return Due_DbCeUtils.ExecuteScalar(Of String)("Select font from PIZ_tabLingue where idLingua=" & idLingua, GlobalLocalDbConnection, "Tahoma")
        End Function

        ''' <summary>
        ''' Listino of the table from the local table list, with 0 passed as the default.
        ''' </summary>
        Public Shared Function getIdListinoTavolo(ByVal idTavolo As Integer) As Integer
            Return Due_DbCeUtils.ExecuteScalar(Of Integer)("Select idListino from Piz_tabTavoli where idTavolo=" & idTavolo, GlobalLocalDbConnection, 0)
        End Function

        ''' <summary>
        ''' Dumps every row of the named local table as text through Due_DbCeUtils.CommandToString;
        ''' the name is placed straight into the SQL, so only a real table name may be passed.
        ''' </summary>
        Public Shared Function LocalRecordsToString(ByVal tableName As String) As String
            Return Due_DbCeUtils.CommandToString("Select * from " & tableName, GlobalLocalDbConnection)
        End Function

        ''' <summary>
        ''' When the local connection cannot be ensured, the statement is skipped after the message
        ''' and the caller gets no signal; AggiornaStatoTavolo, ModificaPietanza and
        ''' GestioneDescrizionePreModifica write through this method.
        ''' </summary>
        Public Shared Sub ExecuteLocalNonQuery(ByVal stringa As String)
            If Not EnsureLocalDbConnection() Then
                ShowNoLocalDbConnectionMessage()
                Return
            End If

            Due_DbCeUtils.ExecuteNonQuery(stringa, GlobalLocalDbConnection)
        End Sub

        ''' <summary>
        ''' Read from settings on every access and taken as seconds, e.g. 300 means five minutes.
        ''' GlobalLocalDbConnection and GetNewOpenedRemoteServerConnection compare their idle time
        ''' against it.
        ''' </summary>
        Public Shared ReadOnly Property MaxDbConnectionInactivityTime() As TimeSpan
            Get
                Return TimeSpan.FromSeconds(SettingsHandler.Settings.GetInt("DbConnectionMaxInactivityTime"))
            End Get
        End Property

        ''' <summary>
        ''' Every access refreshes the idle timestamp, and an access after a longer idle period
        ''' disposes the old connection and returns a newly opened one. Work holding a transaction
        ''' or reader on the returned object therefore has to avoid such a gap between two accesses.
        ''' </summary>
        Public Shared ReadOnly Property GlobalLocalDbConnection() As SqlCeConnection
            Get
                If _lazyLocalDbConnection Is Nothing Then
                    _lazyLocalDbConnection = GetNewLocalDbConnection()
                    _lazyLocalDbConnection.Open()
                End If

                ' Example: with a 300-second limit, an access 301 seconds after the previous one
                ' disposes the connection and opens a new one.
                If (DateTime.Now - _lastLocalDbConnectionRequestTime) > MaxDbConnectionInactivityTime Then
                    _log.Warn("Local connection will be regenerated due to max inactivity time overdue")

                    _lastLocalDbConnectionRequestTime = DateTime.Now

                    DisposeLocalDbConnection()

                    _lazyLocalDbConnection = GetNewLocalDbConnection()
                    _lazyLocalDbConnection.Open()

                    _log.Warn("Local connection regenerated due to max inactivity time overdue")
                End If

                _lastLocalDbConnectionRequestTime = DateTime.Now

                Return _lazyLocalDbConnection
            End Get
        End Property

        ''' <summary>
        ''' The next access to GlobalLocalDbConnection creates and opens a new connection.
        ''' </summary>
        Public Shared Sub DisposeLocalDbConnection()
            If Not _lazyLocalDbConnection Is Nothing Then
                _lazyLocalDbConnection.Dispose()
                _lazyLocalDbConnection = Nothing
            End If
        End Sub

        ''' <summary>
        ''' The database file sits next to the executing assembly, in the folder taken from its
        ''' file path up to the last path separator.
        ''' </summary>
        Private Shared Function GetLocalDbFilePath() As String
            Dim path As String = System.Reflection.Assembly.GetExecutingAssembly().Location
            ' Example: an assembly at \Program Files\App\App.exe gives \Program
            ' Files\App\easyPDA.sdf.
            path = path.Substring(0, path.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
            Return path & System.IO.Path.DirectorySeparatorChar & _localDbFileName
        End Function

        Private Shared Function GetLocalDbConnectionString() As String
            Dim path As String = System.Reflection.Assembly.GetExecutingAssembly().Location
            path = path.Substring(0, path.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
            ' The data source is the file path from GetLocalDbFilePath;
            ' ShowNoLocalDbConnectionMessage reuses this same string when it creates a missing
            ' file.
            Return "Data Source=" & GetLocalDbFilePath() & "; Password=<LOCAL_DB_PASSWORD>"
        End Function

        Private Shared Function GetNewLocalDbConnection() As SqlCeConnection
            Dim cnnString As String = GetLocalDbConnectionString()

            ' Returned closed; GlobalLocalDbConnection opens it.
            Return New SqlCeConnection(cnnString)
        End Function

        ''' <summary>
        ''' Logs and shows the missing-connection message, then, if the database file does not
        ''' exist, offers to create an empty one with SqlCeEngine.CreateDatabase. The connection is
        ''' not reopened here, so callers still return their failure value and the new file is
        ''' picked up by a later EnsureLocalDbConnection.
        ''' </summary>
        Public Shared Sub ShowNoLocalDbConnectionMessage()
            Dim dbFilePath As String = GetLocalDbFilePath()

            _log.Warn("Local connection to DB '" & dbFilePath & "' is not available")
            MessageBox.Show("La connessione al database locale '" & dbFilePath & "' non è disponibile")

            If Not System.IO.File.Exists(dbFilePath) Then
                Dim result As DialogResult = MessageBox.Show("Il file di database '" & dbFilePath & "' non esiste. Si desidera crearlo ?", "Database", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

                If result = DialogResult.Yes Then
                    Dim cnnString As String = GetLocalDbConnectionString()

                    Try
                        _log.Info("Creating DB " & dbFilePath)

                        Dim dbEngine As New SqlCeEngine(cnnString)
                        dbEngine.CreateDatabase()

                        _log.Info("Correctly created DB " & dbFilePath)
                        MessageBox.Show("Il nuovo database è stato creato ed è pronto all'uso")
                    Catch ex As Exception
                        _log.Error("Unable to create a new DB '" & dbFilePath & "': " & Due_ReflectionUtils.GetReadableMessage(ex), ex)
                        MessageBox.Show("Impossibile creare un nuovo database in " & dbFilePath)
                    End Try
                End If
            End If
        End Sub

        ''' <summary>
        ''' Aggiorna la connessione locale centralizzata, assicurando che rimanga aperta per tutta la durata del processo.
        ''' Restituisce False qualora non sia possibile fare ciò.
        ''' </summary>
        Public Shared Function EnsureLocalDbConnection() As Boolean
            Try
                ' Close before Open puts a Broken connection back into a state from which Open is
                ' allowed; each access to the property may itself replace the connection.
                If GlobalLocalDbConnection.State = ConnectionState.Closed Or GlobalLocalDbConnection.State = ConnectionState.Broken Then
                    GlobalLocalDbConnection.Close()
                    GlobalLocalDbConnection.Open()
                End If

                ' Polls the state at most 100 times, pumping messages on each pass with no pause
                ' between; still connecting after that counts as failure.
                If GlobalLocalDbConnection.State = ConnectionState.Connecting Then
                    Dim maxPollingAttempts As Integer = 0
                    While GlobalLocalDbConnection.State = ConnectionState.Connecting And maxPollingAttempts < 100
                        maxPollingAttempts += 1
                        Application.DoEvents()
                    End While

                    If maxPollingAttempts = 100 Then
                        Return False
                    End If
                End If

                ' Anything other than Open at this point, including a reopen that did not succeed,
                ' gives False.
                If GlobalLocalDbConnection.State <> ConnectionState.Open Then
                    Return False
                End If

                Return True

            Catch ex As Exception
                _log.Error("EnsureLocalDbConnection: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Backup del database locale
        ''' </summary>
        ''' <returns>True se l'operazione è andata a buon fine</returns>
        Public Shared Function BackupLocalDatabase() As Boolean

            ' The backup is copied only when none exists yet, so an existing .bak is never
            ' refreshed. The result tells only whether a .bak exists: a second call after changes
            ' returns True while the file still holds the first copy.
            Dim dataBaseFilePathSdf As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & System.IO.Path.DirectorySeparatorChar & "easyPDA.sdf"
            Dim dataBaseBackupFilePathSdf As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & System.IO.Path.DirectorySeparatorChar & "easyPDA.sdf.bak"

            If System.IO.File.Exists(dataBaseFilePathSdf) AndAlso (Not System.IO.File.Exists(dataBaseBackupFilePathSdf)) Then
                System.IO.File.Copy(dataBaseFilePathSdf, dataBaseBackupFilePathSdf, True)
            End If

            If System.IO.File.Exists(dataBaseBackupFilePathSdf) Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Restore del database. Il file di backup viene copiato sopra quello corrente,
        ''' la connessione ripristinata e il suo stato aggiornato
        ''' </summary>
        ''' <returns>True se l'operazione è andata a buon fine</returns>
        Public Shared Function RestoreLocalDatabase() As Boolean
            Try
                ' The connection is closed before the file is overwritten; previousConnectionState
                ' remembers whether it must be closed again at the end.
                Dim previousConnectionState As Integer = 0
                Dim dbFilePresente As Boolean = False
                ' 1 = connessione aperta, da chiudere prima di andare avanti
                If GlobalLocalDbConnection.State <> ConnectionState.Closed Then
                    previousConnectionState = 1
                    GlobalLocalDbConnection.Close()
                End If

                Dim dataBaseFilePathSdf As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & System.IO.Path.DirectorySeparatorChar & "easyPDA.sdf"
                Dim dataBaseBackupFilePathSdf As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & System.IO.Path.DirectorySeparatorChar & "easyPDA.sdf.bak"

                If System.IO.File.Exists(dataBaseBackupFilePathSdf) Then
                    System.IO.File.Copy(dataBaseBackupFilePathSdf, dataBaseFilePathSdf, True)
                Else
                    MsgBox("File di salvataggio non trovato", MsgBoxStyle.Critical)
                    ' dbFilePresente set here marks a missing backup and later forces the result
                    ' to False even when the connection opens.
                    dbFilePresente = True
                End If

                ' Reopens the shared connection on the restored file; the result is True only when
                ' it is open and a backup was actually copied.
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return False
                End If
                If GlobalLocalDbConnection.State = ConnectionState.Open Then
                    RestoreLocalDatabase = True
                    If dbFilePresente = True Then
                        RestoreLocalDatabase = False
                    End If
                Else
                    RestoreLocalDatabase = False
                End If

                ' Precedentemente la connessione era chiusa
                If previousConnectionState = 0 Then
                    ' A connection that was closed before the restore is closed again. Errors are
                    ' logged and give False, the Function's default.
                    GlobalLocalDbConnection.Close()
                End If
            Catch ex As Exception
                _log.Error("RestoreLocalDatabase: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try

        End Function

        ''' <summary>
        ''' Dumps a remote table as text over the shared remote connection; the name is placed
        ''' straight into the SQL.
        ''' </summary>
        Public Shared Function RemoteRecordsToString(ByVal tableName As String) As String
            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection()
            Return Due_DbUtils.CommandToString("Select * from " & tableName, remCnn)
        End Function

        ''' <summary>
        ''' Builds an unopened SqlConnection through Due_DbUtils from
        ''' GetRemoteServerConnectionString.
        ''' </summary>
        Public Shared Function GetNewRemoteServerConnection() As SqlConnection
            Return Due_DbUtils.GetNewConnection(GetRemoteServerConnectionString(), Due_DbConnectionTypeAliases.SqlServer)
        End Function

        ''' <summary>
        ''' Returns the shared remote connection, not a new one per call: it is created and opened
        ''' on first use, reopened when Closed or Broken, and replaced when idle longer than
        ''' MaxDbConnectionInactivityTime. Every call refreshes the idle timestamp. There is no
        ''' catch, so an unreachable server surfaces as an exception from Open.
        ''' </summary>
        Public Shared Function GetNewOpenedRemoteServerConnection() As SqlConnection
            If _lazyRemoteConnection Is Nothing Then
                Dim cnn As SqlConnection = GetNewRemoteServerConnection()
                cnn.Open()
                _lazyRemoteConnection = cnn
            End If

            ' Close resets a Broken connection so that Open can run again.
            If _lazyRemoteConnection.State = ConnectionState.Closed Or _lazyRemoteConnection.State = ConnectionState.Broken Then
                _lazyRemoteConnection.Close()
                _lazyRemoteConnection.Open()
            End If

            ' Example: with a 300-second limit, a call 301 seconds after the previous one disposes
            ' the connection and opens a fresh one.
            If (DateTime.Now - _lastRemoteDbConnectionRequestTime) > MaxDbConnectionInactivityTime Then
                _lastRemoteDbConnectionRequestTime = DateTime.Now

                _log.Warn("Remote connection will be regenerated due to max inactivity time overdue")

                DisposeRemoteConnection()

                Dim newCnn As SqlConnection = GetNewRemoteServerConnection()
                newCnn.Open()
                _lazyRemoteConnection = newCnn

                _log.Warn("Remote connection regenerated due to max inactivity time overdue")
            End If

            _lastRemoteDbConnectionRequestTime = DateTime.Now

            Return _lazyRemoteConnection
        End Function

        Public Shared Sub DisposeRemoteConnection()
            If Not _lazyRemoteConnection Is Nothing Then
                _lazyRemoteConnection.Dispose()
                _lazyRemoteConnection = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Releases the remote connection first, then the local one; both are recreated on their
        ''' next access. True is returned even when disposal throws, after logging.
        ''' </summary>
        Public Shared Function DisposeConnections() As Boolean
            Try
                _log.Info("DisposeConnections: START")
                DisposeRemoteConnection()
                DisposeLocalDbConnection()
                _log.Info("DisposeConnections: END")

                Return True
            Catch ex As Exception
                _log.Error("Error disposing connections" & Due_ReflectionUtils.GetReadableMessage(ex), ex)
                Return True
            End Try
        End Function

        ''' <summary>
        ''' The server part is IpAddress followed by a comma and PortNumber when that setting is not
        ''' empty, e.g. server01 with port 1500 gives server01,1500. The database name passes
        ''' through Due_DbUtils.GetVelroVelDbName, and the pwdDati setting is decrypted with
        ''' Due_CryptoUtils.DeCryptEx before use.
        ''' </summary>
        Public Shared Function GetRemoteServerConnectionString() As String
            Dim port As String = SettingsHandler.Settings.GetString("PortNumber")

            Return Due_DbUtils.GetNewSqlConnectionString( _
                       SettingsHandler.Settings.GetString("IpAddress") & CStr(IIf(port <> "", "," & port, "")), _
                       Due_DbUtils.GetVelroVelDbName(SettingsHandler.Settings.GetString("DBName")), _
                       SettingsHandler.Settings.GetString("UserNameServer"), _
                       Due_CryptoUtils.DeCryptEx(SettingsHandler.Settings.GetString("pwdDati"), Due_CryptoUtils.key), _
                       2)
        End Function

        ''' <summary>
        ''' Ottiene la data e l'ora corrente dal server.
        ''' </summary>
        Public Shared Function GetServerDateTime() As DateTime
            ' Asks the server for getdate() over the shared remote connection and converts the
            ' result with CDate; any failure reaches the caller. With debug logging on, the raw
            ' value and its type are logged first.
            Dim serverCnn As SqlConnection = GetNewOpenedRemoteServerConnection()

            Using cmd = New SqlCommand("select getdate()", serverCnn)
                Dim res = cmd.ExecuteScalar()

                If _log.IsDebugEnabled Then
                    _log.DebugFormat("GetServerDateTime={0} ({1})", res, res.GetType.FullName)
                End If

                Return CDate(res)
            End Using
        End Function

        ''' <summary>
        ''' Runs a statement on the shared remote connection with no ping and no catch, returning
        ''' the row count from Due_DbUtils.ExecuteNonQuery.
        ''' </summary>
        Public Shared Function ExecuteRemoteNonQuery(ByVal stringa As String) As Integer
            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection()
            Return Due_DbUtils.ExecuteNonQuery(stringa, remCnn)
        End Function

        ''' <summary>
        ''' Parameterized variant: the command is disposed after execution while the shared
        ''' connection stays open.
        ''' </summary>
        Public Shared Function ExecuteRemoteNonQuery(ByVal stringa As String, ByVal parameters As SortedList(Of String, Object), ByVal cmdType As CommandType) As Integer
            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection()
            Using cmd As New SqlCommand(stringa, remCnn)
                cmd.CommandType = cmdType
                Due_DbUtils.AddParameters(cmd, parameters)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Returns the raw ExecuteScalar result, which ADO.NET gives as Nothing when there is no
        ''' row and as DBNull.Value for a null column, so callers handle both.
        ''' </summary>
        Public Shared Function ExecuteRemoteScalar(ByVal stringa As String, ByVal parameters As SortedList(Of String, Object), ByVal cmdType As CommandType) As Object
            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection()
            Using cmd As New SqlCommand(stringa, remCnn)
                cmd.CommandType = cmdType
                Due_DbUtils.AddParameters(cmd, parameters)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>
        ''' Reads the table state from the server, with 0 passed as the default.
        ''' </summary>
        Public Shared Function GetStatoTavolo(ByVal idSala As Integer, ByVal idTavolo As Integer) As Integer
            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection()
            Return Due_DbUtils.ExecuteScalar(Of Integer)("SELECT stato from PIZ_TabTAvoli where idSala=" & idSala & " and idTavolo=" & idTavolo, remCnn, 0)
        End Function

        ''' <summary>
        ''' Builds comma-terminated text: state (1 when null), OnWorking, then 1 followed by name,
        ''' date and id of each due reservation, or 0 when there is none; e.g. state 2, OnWorking 0
        ''' and no reservation give 2,0,0,. State comes from the server, reservations from the local
        ''' database, matched by table only and due when their notification time is not later than
        ''' now. A missing server row throws, since Rows(0) is read unchecked.
        ''' </summary>
        Public Shared Function GetInfoStatoTavolo(ByVal idSala As Integer, ByVal idTavolo As Integer) As String
            Dim Ora As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

            ' In a .NET custom format ':' is the culture's time separator, so a culture using '.'
            ' produces 13.05.00; the replace turns it back into 13:05:00 before the value goes
            ' into the SQL literal.
            Ora = Ora.Replace(".", ":")
            Dim infoTavolo As String = String.Empty
            Dim nRighe As Integer

            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection()
            Using adp As New SqlDataAdapter("Select stato,OnWorking from PIZ_TabTAvoli where IdSala=" & idSala & " and idTavolo=" & idTavolo, remCnn)
                Using ds_Dati As New DataSet
                    adp.Fill(ds_Dati, "StatoTavolo")
                    If IsDBNull(ds_Dati.Tables("StatoTavolo").Rows(0)("Stato")) Then
                        infoTavolo = "1,"
                    Else
                        infoTavolo = CStr(ds_Dati.Tables("StatoTavolo").Rows(0)("Stato")) & ","
                    End If

                    infoTavolo = infoTavolo & CStr(ds_Dati.Tables("StatoTavolo").Rows(0)("OnWorking")) & ","
                End Using
            End Using
            GC.Collect()
            Using adpOffline As New SqlCeDataAdapter("Select nominativo,dataPrenotazione,idPrenotazione from PIZ_tabPrenotazioni where datediff(minute, dataNotifica,'" & Replace(Ora, ".", ":") & "')>=0 and idTavolo=" & idTavolo, GlobalLocalDbConnection)

                Using ds_DatiOffline As New DataSet
                    adpOffline.Fill(ds_DatiOffline, "StatoTavolo")

                    'gestisce solo il primo tavolo
                    nRighe = ds_DatiOffline.Tables("StatoTavolo").Rows.Count
                    If nRighe <> 0 Then
                        infoTavolo = infoTavolo & "1,"
                        For i = 0 To nRighe - 1
                            infoTavolo = infoTavolo & CStr(ds_DatiOffline.Tables("StatoTavolo").Rows(i)("Nominativo")) & ","
                            infoTavolo = infoTavolo & CStr(ds_DatiOffline.Tables("StatoTavolo").Rows(i)("DataPrenotazione")) & ","
                            infoTavolo = infoTavolo & CStr(ds_DatiOffline.Tables("StatoTavolo").Rows(i)("idPrenotazione")) & ","
                        Next
                    Else
                        infoTavolo = infoTavolo & "0" & ","
                    End If
                End Using

            End Using
            GC.Collect()
            Return infoTavolo

        End Function

        ''' <summary>
        ''' Returns the table description, a dash and the room description, e.g. T4 - Sala A; an
        ''' empty string when the pair is not found locally or either description is null.
        ''' </summary>
        Public Shared Function GetDescrizioneSalaTavolo(ByVal idSala As Integer, ByVal idTavolo As Integer) As String
            Using adpOffline As New SqlCeDataAdapter("SELECT PIZ_tabSale.descrizioneSala, PIZ_tabTavoli.descrizioneTavolo FROM PIZ_tabSale INNER JOIN PIZ_tabTavoli ON PIZ_tabSale.idSala = PIZ_tabTavoli.idSala WHERE PIZ_tabTavoli.idTavolo=" & idTavolo & " AND PIZ_tabTavoli.idSala=" & idSala, GlobalLocalDbConnection)
                Using ds_Descrizioni As New DataSet
                    adpOffline.Fill(ds_Descrizioni, "descrizioni")

                    If ds_Descrizioni.Tables("descrizioni").Rows.Count <> 0 Then
                        If Not IsDBNull(ds_Descrizioni.Tables("descrizioni").Rows(0)("descrizioneSala")) And Not IsDBNull(ds_Descrizioni.Tables("descrizioni").Rows(0)("descrizioneTavolo")) Then
                            Return CStr(ds_Descrizioni.Tables("descrizioni").Rows(0)("descrizioneTavolo")) & " - " & CStr(ds_Descrizioni.Tables("descrizioni").Rows(0)("descrizioneSala"))
                        Else
                            Return ""
                        End If
                    Else
                        Return ""
                    End If
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Without a ping reply nothing is updated, remotely or locally. Stato -1, the default,
        ''' changes only onworking; any other value changes stato too. The server is updated before
        ''' the local copy, so an exception there skips the local update and the broadcast. Finally
        ''' the text MODIFIED_TAV_STATE goes out by UDP to the BroadcastAddress setting on port
        ''' 6342.
        ''' </summary>
        Public Shared Sub AggiornaStatoTavolo(ByVal sala As Integer, ByVal tavolo As Integer, ByVal onworking As Short, Optional ByVal Stato As Integer = -1)
            Try
                Dim objSocket As ClientSocket
                Dim parola() As Byte = Nothing
                If Not Due_NetUtils.PingServer("AggiornaStatoTavolo", True) Then
                    Return
                End If
                If Stato = -1 Then
                    'AGGIORNA STATO TAVOLO ON-LINE
                    ExecuteRemoteNonQuery("Update PIZ_TabTAvoli set onworking=" & onworking & " where IdSala=" & sala & " and idTavolo=" & tavolo)
                    'AGGIORNA STATO TAVOLO OFF-LINE
                    ExecuteLocalNonQuery("Update PIZ_TabTAvoli set onworking=" & onworking & " where IdSala=" & sala & " and idTavolo=" & tavolo)
                Else
                    'AGGIORNA STATO TAVOLO ON-LINE
                    ExecuteRemoteNonQuery("Update PIZ_TabTAvoli set stato=" & Stato & ", onworking=" & onworking & " where IdSala=" & sala & " and idTavolo=" & tavolo)
                    'AGGIORNA STATO TAVOLO OFF-LINE
                    ExecuteLocalNonQuery("Update PIZ_TabTAvoli set stato=" & Stato & ", onworking=" & onworking & " where IdSala=" & sala & " and idTavolo=" & tavolo)
                End If

                ' A new ClientSocket is created for each call, disconnected if it reports being
                ' connected, and dropped after sending.
                objSocket = New ClientSocket
                parola = Nothing

                If objSocket.Connected Then
                    objSocket.Disconnect()
                End If
                'Notifica in broadcast della modifica dello stato tavolo
                objSocket.Connect(SettingsHandler.Settings.GetString("BroadcastAddress"), 6342, "UDP")
                parola = Utility.StrToByteArray("MODIFIED_TAV_STATE")
                objSocket.Send(parola)
                objSocket = Nothing
            Catch ex As Exception
                _log.Error("AggiornaStatoTavolo: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try
        End Sub

        ''' <summary>
        ''' Sums qta of the table's local rows in category 1, the category AggiornaCategorie keeps
        ''' as CategoriaCoperti, and writes the total to PostiOccupati on the server. Example: two
        ''' such rows with qta 2 and 3 give 5. False only when the ping fails; query errors reach
        ''' the caller.
        ''' </summary>
        Public Shared Function AggiornaCopertiTavolo(ByVal sala As Integer, ByVal tavolo As Integer) As Boolean
            Dim posti As Integer

            If Not Due_NetUtils.PingServer("AggiornaCopertiTavolo", True) Then
                Return False
            End If

            posti = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select sum(qta) as QtaTot from PIZ_TabComande where idtavolo=" & tavolo & " and idsala=" & sala & " and cat=1", GlobalLocalDbConnection, 0)

            'AGGIORNA COPERTI ON-LINE
            ExecuteRemoteNonQuery("update PIZ_TabTAvoli set PostiOccupati=" & posti & " where IdSala=" & sala & " and idTavolo=" & tavolo)

            Return True
        End Function

        ''' <summary>
        ''' Looks for a LOCKTAV message on the server; its UtenteMittente comes back through Utente,
        ''' and True means the value is not empty. No ping reply gives False and leaves Utente
        ''' unchanged.
        ''' </summary>
        Public Shared Function GestioneTavoli(ByRef Utente As String) As Boolean
            If Not Due_NetUtils.PingServer("GestioneTavoli", True) Then
                Return False
            End If

            Dim remCnn As SqlConnection = GetNewOpenedRemoteServerConnection()
            Utente = Due_DbUtils.ExecuteScalar(Of String)("SELECT UtenteMittente from piz_Messaggi where TipoMessaggio='LOCKTAV'", remCnn, String.Empty)
            If Due_StringUtils.HasContent(Utente) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' For a variation row (idVariazione non-zero) it recurses with that value as the row
        ''' number, so the work happens on the row it belongs to. For a main row whose Stampa flag
        ''' is set, it marks the row and its variations Modificato=1, Stampa=0 and saves a text
        ''' snapshot of them into the DescrizionePremodifica columns of the main row.
        ''' </summary>
        Public Shared Function GestioneDescrizionePreModifica(ByVal idComanda As Integer, ByVal idRiga As Integer, ByVal RigadaNonSegnare As Integer) As Boolean
            Try

                Using adapter As New SqlCeDataAdapter("SELECT * FROM PIZ_TabComande where idComanda=" & idComanda & " and Riga=" & idRiga, GlobalLocalDbConnection)
                    Using dsComanda As New DataSet

                        adapter.Fill(dsComanda, "Comanda")

                        If dsComanda.Tables("Comanda").Rows.Count > 0 Then
                            If CInt(dsComanda.Tables("Comanda").Rows(0)("idVariazione")) <> 0 Then
                                GestioneDescrizionePreModifica(idComanda, CInt(dsComanda.Tables("Comanda").Rows(0)("idVariazione")), RigadaNonSegnare)
                            Else
                                ' Reset to -1 before the update below, so the riga<> condition
                                ' there excludes no real row.
                                RigadaNonSegnare = -1

                                If Not IsDBNull(dsComanda.Tables("Comanda").Rows(0)("Stampa")) Then
                                    If CInt(dsComanda.Tables("Comanda").Rows(0)("Stampa")) Then
                                        ExecuteLocalNonQuery("Update PIZ_TabComande set Modificato = 1, Stampa=0 where idComanda=" & idComanda & _
                                                      "and riga<>" & RigadaNonSegnare & _
                                                      " and (riga=" & idRiga & " or IdVariazione=" & idRiga & ")")
                                        Dim descrizionePreModifica As String
                                        descrizionePreModifica = String.Empty

                                        ' The four language snapshots start as Nothing, which VB
                                        ' concatenation treats as an empty string; the rows read
                                        ' next are the main row and its variations, minus
                                        ' eliminated ones, in ordinamento order.
                                        Dim descrizionePreModifica_Lingua(3) As String

                                        ' Gestione lingue
                                        Using adapterp2 As New SqlCeDataAdapter("SELECT * FROM PIZ_TabComande where idComanda=" & idComanda & " and (Riga=" & idRiga & " or IdVariazione=" & idRiga & ") AND (eliminato=0 or eliminato is null) order by ordinamento", GlobalLocalDbConnection)
                                            Using dsRighe As New DataSet

                                                adapterp2.Fill(dsRighe, "Comanda")
                                                If dsRighe.Tables("Comanda").Rows.Count > 0 Then

                                                    For i = 0 To dsRighe.Tables("Comanda").Rows.Count - 1
                                                        ' Main rows print as qta x description and variation
                                                        ' rows indented by four spaces without quantity,
                                                        ' each ending in a line break; e.g. 2 x A followed
                                                        ' by an indented B. The language texts repeat this
                                                        ' without the indent for variations.
                                                        If CStr(dsRighe.Tables("Comanda").Rows(i)("Variazione")) = "0" Then
                                                            descrizionePreModifica = descrizionePreModifica & CStr(dsRighe.Tables("Comanda").Rows(i)("qta")) & " x " & CStr(dsRighe.Tables("Comanda").Rows(i)("Descrizione")) & vbCrLf
                                                            For j = 0 To 3
                                                                descrizionePreModifica_Lingua(j) = descrizionePreModifica_Lingua(j) & CStr(dsRighe.Tables("Comanda").Rows(i)("qta")) & " x " & CStr(dsRighe.Tables("Comanda").Rows(i)("Descrizione_Lingua_" & (j + 1))) & vbCrLf
                                                            Next

                                                        Else
                                                            descrizionePreModifica = descrizionePreModifica & "    " & CStr(dsRighe.Tables("Comanda").Rows(i)("Descrizione")) & vbCrLf
                                                            For j = 0 To 3
                                                                descrizionePreModifica_Lingua(j) = descrizionePreModifica_Lingua(j) & CStr(dsRighe.Tables("Comanda").Rows(i)("Descrizione_Lingua_" & (j + 1))) & vbCrLf
                                                            Next
                                                        End If
                                                    Next
                                                End If
                                            End Using
                                        End Using

                                        Dim sqlLingua As String
                                        sqlLingua = ""
                                        ' Each language snapshot is passed through SqlEscape and
                                        ' written as an N'' literal into its own
                                        ' descrizionePreModifica_Lingua column.
                                        For j = 1 To 4
                                            sqlLingua = sqlLingua & "descrizionePreModifica_Lingua_" & j & "=N'" & Due_DatabaseFormattingUtils.SqlEscape(descrizionePreModifica_Lingua(j - 1)) & "',"
                                        Next

                                        ExecuteLocalNonQuery("Update PIZ_TabComande set " & sqlLingua & " DescrizionePremodifica='" & Due_DatabaseFormattingUtils.SqlEscape(descrizionePreModifica) & "' where idComanda=" & idComanda & " and riga=" & idRiga)
                                    End If
                                End If
                            End If
                        End If
                    End Using
                End Using

            Catch ex As Exception
                _log.Error("GestioneDescrizionePreModifica: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try
        End Function

        ''' <summary>
        ''' Next row id is the highest id over all local rows plus 1, not limited to one table;
        ''' RecuperaComandaServer numbers copied rows upward from it. 0 means the database was
        ''' unavailable or the query failed.
        ''' </summary>
        Public Shared Function NewIdComanda() As Integer
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return 0
                End If

                Return Due_DbCeUtils.ExecuteScalar(Of Integer)("SELECT MAX([id]) as MaxIdComanda FROM PIZ_TabComande", GlobalLocalDbConnection, 0) + 1

            Catch ex As Exception
                _log.Error("NewIdComanda: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                MessageBox.Show("Errore recupero riga. (" & Due_ReflectionUtils.GetReadableMessage(ex) & ")")
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Same maximum read inside the caller's transaction, so its uncommitted rows count.
        ''' </summary>
        Public Shared Function NewIdComanda_Transaction(ByRef m_trans As SqlCeTransaction) As Integer
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return 0
                End If

                Return Due_DbCeUtils.ExecuteScalar(Of Integer)("SELECT MAX([id]) as MaxIdComanda FROM PIZ_TabComande", GlobalLocalDbConnection, m_trans, 0) + 1
            Catch ex As Exception
                _log.Error("NewIdComanda_Transaction: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                MessageBox.Show("Errore recupero riga. (" & Due_ReflectionUtils.GetReadableMessage(ex) & ")")
                Return 0
            End Try
        End Function


        ''' <summary>
        ''' Returns the next row number of the table in that room: highest riga plus 1, or 1 when it
        ''' has no rows. When idComanda arrives as 0 it is filled from the table's rows or, failing
        ''' that, from GetIdComanda. Example: rows 1 to 4 under comanda 9 return 5 and set idComanda
        ''' to 9. An error leaves riga as it was, so the result can still be 1.
        ''' </summary>
        Public Shared Function riga(ByVal idTavolo As Integer, ByVal idSala As Integer, ByRef idComanda As Integer) As Integer
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return 0
                End If

                Using cmd As New SqlCeCommand("SELECT MAX([riga]) as MaxDiID,max(idComanda) as MaxIdComanda FROM PIZ_TabComande where idsala=" & idSala & " and idTavolo=" & idTavolo, GlobalLocalDbConnection)
                    Using adapter As New SqlCeDataAdapter(cmd)
                        Using dsComanda As New DataSet

                            adapter.Fill(dsComanda, "Comanda")
                            ' An aggregate query without GROUP BY returns exactly one row even for
                            ' an empty table, with null maxima; the DBNull check handles that
                            ' case.
                            If dsComanda.Tables(0).Rows.Count > 0 Then
                                For i = 0 To dsComanda.Tables(0).Rows.Count - 1
                                    If dsComanda.Tables(0).Rows(i)("MaxDiID") Is DBNull.Value Then
                                        riga = 0
                                    Else
                                        riga = CInt(dsComanda.Tables(0).Rows(i)("MaxDiID"))
                                        If idComanda = 0 Then
                                            idComanda = CInt(dsComanda.Tables(0).Rows(i)("MaxIdComanda"))
                                        End If

                                    End If
                                Next
                            Else
                                riga = 0
                            End If
                            If idComanda = 0 Then
                                idComanda = GetIdComanda()
                            End If
                        End Using
                    End Using
                End Using

            Catch ex As Exception
                _log.Error("riga: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                MessageBox.Show("Errore recupero riga. (" & Due_ReflectionUtils.GetReadableMessage(ex) & ")")
            End Try
            Return riga + 1

        End Function

        ''' <summary>
        ''' Rewrites description, quantity, price and VAT split of one local row. An empty
        ''' description exits with True and changes nothing; quantity 0 becomes 1 and row 0 becomes
        ''' 1. Main rows with idTurno other than -1 also store the new turno and keep the current
        ''' one as turnoPreModifica. Main rows are matched only with IdTipoComanda=0, variation rows
        ''' without that condition. Only an exception returns False.
        ''' </summary>
        Public Shared Function ModificaPietanza(ByVal IdComanda As Integer, ByVal idtavolo As Integer, ByVal idsala As Integer, ByVal idriga As Integer, _
                                                ByVal descrizione As String, _
                                                ByVal qta As Double, _
                                                ByVal prezzo As Double, _
                                                ByVal aiva As Integer, _
                                                ByVal idcat As Integer, _
                                                ByVal ora As String, _
                                                ByVal variazione As Boolean, _
                                                ByVal idTurno As Integer, _
                                                ByVal idTurnoCorrente As Integer, _
                                                Optional ByVal DescrizioneLingua As String = "") As Boolean
            ModificaPietanza = True

            Dim imponibile As Double
            Dim iva As Double
            Dim totale As Double
            Dim aggiuntaDescrizioneLingua As String

            Try

                If descrizione = "" Then Exit Function

                If qta = 0 Then qta = 1
                If idriga = 0 Then idriga = 1
                ' Prices include VAT: iva = totale - totale/(1 + aiva/100) rounded to 2 places,
                ' imponibile the rest. Example: prezzo 5.50, qta 2, aiva 10 give totale 11, iva 1
                ' and imponibile 10.
                totale = prezzo * qta
                iva = System.Math.Round(totale - (totale / (1 + aiva / 100)), 2)
                imponibile = Math.Round((totale - iva), 2)

                Dim DescrizioneLinguaDaAggiungere As Boolean = Due_StringUtils.HasContent(DescrizioneLingua)

                ' When a translated description is given, it is written to the column of the
                ' current user's language, e.g. Descrizione_Lingua_2 for language 2, ahead of the
                ' other assignments.
                aggiuntaDescrizioneLingua = Due_StringUtils.ToString(IIf(DescrizioneLinguaDaAggiungere, _
                                                                        "Descrizione_Lingua_" & idLinguaUtente.ToString & "=N'" & Due_DatabaseFormattingUtils.SqlEscape(DescrizioneLingua) & "',", _
                                                                        ""), String.Empty)

                If Not variazione Then
                    If idTurno <> -1 Then

                        ' Replace turns a decimal comma into a point, because VB converts the
                        ' numbers to text with the current culture before they are placed in the
                        ' SQL.
                        ExecuteLocalNonQuery("update PIZ_TabComande set " & _
                                             aggiuntaDescrizioneLingua & _
                                             " turnoPreModifica=" & idTurnoCorrente & _
                                             ", Turno=" & idTurno & _
                                             ", Descrizione =N'" & Due_DatabaseFormattingUtils.SqlEscape(descrizione) & _
                                             "', qta=" & Replace(qta, ",", ".") & _
                                             ", prezzo=" & Replace(prezzo, ",", ".") & _
                                             ", Totale=" & Replace(totale, ",", ".") & _
                                             ", Aiva =  " & Replace(aiva, ",", ".") & _
                                             ", iva=" & Replace(iva, ",", ".") & _
                                             ",  imponibile=" & Replace(imponibile, ",", ".") & _
                                             ", idUtente=" & idUtenteGlobal & _
                                             "  where IdComanda =" & IdComanda & _
                                             "  and  IdTavolo=" & idtavolo & _
                                             " and IdSala=" & idsala & _
                                             " and IdTipoComanda=0  and Riga=" & idriga)
                        Exit Function
                    End If

                    ExecuteLocalNonQuery("update PIZ_TabComande set " & _
                                         aggiuntaDescrizioneLingua & _
                                         " Descrizione=N'" & Due_DatabaseFormattingUtils.SqlEscape(descrizione) & _
                                         "', qta=" & Replace(qta, ",", ".") & _
                                         ", prezzo=" & Replace(prezzo, ",", ".") & _
                                         ", Totale=" & Replace(totale, ",", ".") & _
                                         ", Aiva =  " & Replace(aiva, ",", ".") & _
                                         ", iva=" & Replace(iva, ",", ".") & _
                                         ",  imponibile=" & Replace(imponibile, ",", ".") & _
                                         ", idUtente=" & idUtenteGlobal & _
                                         "  where IdComanda =" & IdComanda & _
                                         "  and  IdTavolo=" & idtavolo & _
                                         " and IdSala=" & idsala & _
                                         " and IdTipoComanda=0  and Riga=" & idriga)

                    Exit Function

                Else
                    ExecuteLocalNonQuery("update PIZ_TabComande set " & _
                                         aggiuntaDescrizioneLingua & _
                                         " Descrizione =N'" & Due_DatabaseFormattingUtils.SqlEscape(descrizione) & _
                                         "', qta=" & Replace(qta, ",", ".") & _
                                         ", prezzo=" & Replace(prezzo, ",", ".") & _
                                         ", Totale=" & Replace(totale, ",", ".") & _
                                         ", Aiva =  " & Replace(aiva, ",", ".") & _
                                         ", iva=" & Replace(iva, ",", ".") & _
                                         ",  imponibile=" & Replace(imponibile, ",", ".") & _
                                         ", idUtente=" & idUtenteGlobal & _
                                         "  where IdComanda =" & IdComanda & _
                                         "  and  IdTavolo=" & idtavolo & _
                                         " and IdSala=" & idsala & _
                                         " and Riga=" & idriga)

                End If


            Catch ex As Exception
                _log.Error("ModificaPietanza: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                ModificaPietanza = False
            End Try
        End Function

        ''' <summary>
        ''' Returns the highest ordinamento among the rows with that riga on the table in that room;
        ''' 0 when the database is unavailable or the query fails.
        ''' </summary>
        Public Shared Function RecuperaNumeroVariazione(ByVal IdComanda As Integer, ByVal idtavolo As Integer, ByVal idsala As Integer, ByVal idriga As Integer) As Integer
            Try
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return 0
                End If

                Return Due_DbCeUtils.ExecuteScalar(Of Integer)("select max(ordinamento) as maxOrdinamento from PIZ_TabComande where idtavolo=" & idtavolo & " and idsala=" & idsala & " and riga=" & idriga & "", GlobalLocalDbConnection, 0)

            Catch ex As Exception
                _log.Error("RecuperaNumeroVariazione: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
                Return 0
            Finally
            End Try
        End Function

        ''' <summary>
        ''' Always returns 1; AggiornaCategorie stores it as idListinoPredefinito.
        ''' </summary>
        Public Shared Function FunGetidListinoPredefinito() As Integer
            Return 1
        End Function

        ''' <summary>
        ''' Same result as riga, but the read runs inside a transaction on the shared local
        ''' connection. If m_trans is Nothing a transaction is started and handed back through the
        ''' ByRef argument, so the caller must commit or roll it back. Returns 1 after an error,
        ''' since riga stays 0.
        ''' </summary>
        Public Shared Function riga_transaction(ByVal idTavolo As Integer, ByVal idSala As Integer, ByRef idComanda As Integer, ByRef m_trans As SqlCeTransaction) As Integer
            Dim riga As Integer = 0
            Try

                'Connessione comandi SQLCE
                If Not EnsureLocalDbConnection() Then
                    ShowNoLocalDbConnectionMessage()
                    Return 0
                End If

                Using cmd As New SqlCeCommand("SELECT MAX([riga]) as MaxDiID,max(idComanda) as MaxIdComanda FROM PIZ_TabComande where idsala=" & idSala & " and idTavolo=" & idTavolo, GlobalLocalDbConnection)
                    Using adapter As New SqlCeDataAdapter(cmd)

                        If m_trans Is Nothing Then
                            m_trans = GlobalLocalDbConnection.BeginTransaction
                        End If

                        ' The adapter uses cmd as its select command, so setting the transaction
                        ' here makes the Fill run inside it.
                        cmd.Transaction = m_trans
                        Using dsComanda As New DataSet
                            adapter.Fill(dsComanda, "Comanda")
                            If dsComanda.Tables("Comanda").Rows.Count > 0 Then
                                For i = 0 To dsComanda.Tables("Comanda").Rows.Count - 1
                                    If IsDBNull(dsComanda.Tables("Comanda").Rows(i)("MaxDiID")) Then
                                        riga = 0
                                    Else
                                        riga = CInt(dsComanda.Tables("Comanda").Rows(i)("MaxDiID"))
                                        If idComanda = 0 Then
                                            idComanda = CInt(dsComanda.Tables("Comanda").Rows(i)("MaxIdComanda"))
                                        End If

                                    End If
                                Next
                            Else
                                riga = 0
                            End If
                        End Using
                        ' GetIdComanda is called without the transaction argument.
                        If idComanda = 0 Then
                            idComanda = GetIdComanda()

                        End If
                    End Using
                End Using
            Catch ex As Exception
                _log.Error("riga_transaction: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                MessageBox.Show("Errore recupero riga. (" & Due_ReflectionUtils.GetReadableMessage(ex) & ")")
            Finally

            End Try
            Return riga + 1
        End Function

        ''' <summary>
        ''' Reads sottoTavoliAttivi for the table locally, or from the server when a connection is
        ''' passed. A missing row, a null value or an error all give False, the Function's default.
        ''' </summary>
        Public Shared Function AreSottoTavoliAttivi(ByVal idTavoloControllo As Integer, Optional ByVal serverConn As SqlConnection = Nothing) As Boolean
            Try
                Dim dsSottoTavoliAttivi As New DataSet

                If serverConn Is Nothing Then
                    Dim dp_SottoTavoliAttivi As New SqlCeDataAdapter("Select sottoTavoliAttivi from PIZ_tabTavoli where idTavolo=" & idTavoloControllo, GlobalLocalDbConnection)
                    dp_SottoTavoliAttivi.Fill(dsSottoTavoliAttivi, "Attivo")
                    dp_SottoTavoliAttivi.Dispose()
                    dp_SottoTavoliAttivi = Nothing
                Else
                    Dim dp_SottoTavoliAttiviServer As New SqlDataAdapter("Select sottoTavoliAttivi from PIZ_tabTavoli where idTavolo=" & idTavoloControllo, serverConn)
                    dp_SottoTavoliAttiviServer.Fill(dsSottoTavoliAttivi, "Attivo")
                    dp_SottoTavoliAttiviServer.Dispose()
                    dp_SottoTavoliAttiviServer = Nothing
                End If

                If dsSottoTavoliAttivi.Tables("Attivo").Rows.Count <> 0 Then
                    If Not IsDBNull(dsSottoTavoliAttivi.Tables("Attivo").Rows(0)("sottoTavoliAttivi")) Then
                        AreSottoTavoliAttivi = CBool(dsSottoTavoliAttivi.Tables("Attivo").Rows(0)("sottoTavoliAttivi"))
                    Else
                        AreSottoTavoliAttivi = False
                    End If
                End If
                dsSottoTavoliAttivi.Clear()
                dsSottoTavoliAttivi = Nothing

            Catch ex As Exception
                _log.Error("AreSottoTavoliAttivi: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try
        End Function

#Region " Turno "

        ''' <summary>
        ''' With the operator option the turno chosen by the operator wins, otherwise the
        ''' category's. Example: turno 2 and turnoCategoria 3 give 2 under the operator option and 3
        ''' under the category option. The option is set by AggiornaCategorie, so before that it
        ''' holds the enum's default.
        ''' </summary>
        Public Shared Function CalcolaTurno(ByVal turno As Integer, _
        ByVal turnoCategoria As Integer) As Integer
            Try
                If _opzioneInserimentoTurno = Due_OpzioneInserimentoTurno.OpzioneInserimento_Operatore Then
                    Return turno
                Else
                    Return turnoCategoria
                End If
            Catch ex As Exception
                _log.Error("CalcolaTurno: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex) : Exit Function
            End Try
        End Function


        ''' <summary>
        ''' Asks the loaded category list for the turno of a category; if the list is not loaded or
        ''' the lookup throws, the error is logged and 1 is returned.
        ''' </summary>
        Public Shared Function GetTurnoCategoria(ByVal idCategoria As Integer) As Integer
            Try
                Return Due_DataContext.Categorie.getTurnoFromId(idCategoria)
            Catch ex As Exception
                _log.Error("GetTurnoCategoria: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return 1
            End Try

        End Function

#End Region

#Region " Variazioni "

        ''' <summary>
        ''' Looks the variation up in table index 1 of the shared dataset, the Variazioni table
        ''' filled by AggiornaCategorie, with a DataTable.Select filter, and builds a Variazione
        ''' from the first match. No match, or a call before the catalog is loaded, gives Nothing.
        ''' </summary>
        Public Shared Function GetVariazioneById(ByVal idVariazione As Integer) As Variazione
            Try
                Dim filtro As String = "idVariazione=" & idVariazione
                Dim resultVariazioni As DataRow() = _dataSetAnagrafica.Tables(1).Select(filtro)

                If resultVariazioni.GetLength(0) > 0 Then
                    Return New Variazione(idVariazione, resultVariazioni(0))
                End If

                Return Nothing
            Catch ex As Exception
                _log.Error("GetVariazioneById: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                Return Nothing
            End Try
        End Function

#End Region

    End Class

End Namespace
