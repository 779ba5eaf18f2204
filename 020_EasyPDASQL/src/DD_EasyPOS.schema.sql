-- Schema of the restaurant server's database as the handheld app (020_EasyPDASQL) reaches it: the database named by
-- the handheld's setting DBName with the "DD_" prefix the code adds (Due_DbUtils.GetVelroVelDbName), DD_EasyPOS.
-- Loaded by the SQL Server stand-in (stubs/SqlServer). The first 21 tables are the ones Due_DbSynchronizer copies
-- into the handheld's local database (it re-creates each there from these column layouts, in this column order:
-- the handheld reads some of them by position); PIZ_tabComande is also the server's copy of the orders, which
-- INSERISCI_RIGACOMANDA fills row by row. piz_Messaggi and INSERISCI_MESSAGGIO are the printer server's message
-- queue, PIZ_tabPagamentiConti the payments of the orders; PIZ_tabContiPDA, PIZ_TabTAvoliuniti and
-- piz_tabCentriProduzione are the bills asked, the joined tables and the production centres the handheld reads.
CREATE TABLE [dbo].[PIZ_tabColoreStatiTavolo] (
    [idStato] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](50) NULL,
    [colore] [int] NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabCategorie] (
    [idCategoria] [int] NOT NULL PRIMARY KEY,
    [NomeCategoria] [nvarchar](50) NULL,
    [nomeCategoria_Lingua_1] [nvarchar](50) NULL,
    [nomeCategoria_Lingua_2] [nvarchar](50) NULL,
    [nomeCategoria_Lingua_3] [nvarchar](50) NULL,
    [nomeCategoria_Lingua_4] [nvarchar](50) NULL,
    [descrizioneShort] [nvarchar](20) NULL,
    [descrizioneShort_Lingua_1] [nvarchar](20) NULL,
    [descrizioneShort_Lingua_2] [nvarchar](20) NULL,
    [descrizioneShort_Lingua_3] [nvarchar](20) NULL,
    [descrizioneShort_Lingua_4] [nvarchar](20) NULL,
    [coloreSfondo] [int] NULL,
    [coloreTesto] [int] NULL,
    [turno] [int] NULL,
    [idGruppoCategoria] [int] NULL,
    [Ordine] [int] NULL,
    [visibilePDA] [bit] NULL DEFAULT (1)
)
GO
-- Variation types offered for a category (read by position: idTipoVariazione is the third column).
CREATE TABLE [dbo].[PIZ_tabAssociazioneVariazioni] (
    [idRiga] [int] NOT NULL PRIMARY KEY,
    [idCategoria] [int] NOT NULL,
    [idTipoVariazione] [int] NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabPietanze] (
    [idPietanza] [int] NOT NULL PRIMARY KEY,
    [idCategoria] [int] NOT NULL,
    [Codice] [nvarchar](20) NULL,
    [Descrizione] [nvarchar](100) NULL,
    [Descrizione_Lingua_1] [nvarchar](100) NULL,
    [Descrizione_Lingua_2] [nvarchar](100) NULL,
    [Descrizione_Lingua_3] [nvarchar](100) NULL,
    [Descrizione_Lingua_4] [nvarchar](100) NULL,
    [descrizionePulsante] [nvarchar](50) NULL,
    [DescrizionePulsante_Lingua_1] [nvarchar](50) NULL,
    [DescrizionePulsante_Lingua_2] [nvarchar](50) NULL,
    [DescrizionePulsante_Lingua_3] [nvarchar](50) NULL,
    [DescrizionePulsante_Lingua_4] [nvarchar](50) NULL,
    [AliquotaIVA] [float] NULL,
    [Prezzo1] [float] NULL,
    [Prezzo2] [float] NULL,
    [Prezzo3] [float] NULL,
    [Prezzo1_Mezzo] [float] NULL,
    [Prezzo2_Mezzo] [float] NULL,
    [Prezzo3_Mezzo] [float] NULL,
    [Prezzo1_Quarto] [float] NULL,
    [Prezzo2_Quarto] [float] NULL,
    [Prezzo3_Quarto] [float] NULL,
    [Prezzo1_Terzo] [float] NULL,
    [Prezzo2_Terzo] [float] NULL,
    [Prezzo3_Terzo] [float] NULL,
    [Prezzo1_Libero1] [float] NULL,
    [Prezzo2_Libero1] [float] NULL,
    [Prezzo3_Libero1] [float] NULL,
    [Prezzo1_Libero2] [float] NULL,
    [Prezzo2_Libero2] [float] NULL,
    [Prezzo3_Libero2] [float] NULL,
    [Prezzo1_Libero3] [float] NULL,
    [Prezzo2_Libero3] [float] NULL,
    [Prezzo3_Libero3] [float] NULL,
    [Prezzo1_Libero4] [float] NULL,
    [Prezzo2_Libero4] [float] NULL,
    [Prezzo3_Libero4] [float] NULL,
    [Prezzo1_Libero1_Mezzo] [float] NULL,
    [Prezzo1_Libero1_Quarto] [float] NULL,
    [Prezzo1_Libero1_Terzo] [float] NULL,
    [Prezzo2_Libero1_Mezzo] [float] NULL,
    [Prezzo2_Libero1_Quarto] [float] NULL,
    [Prezzo2_Libero1_Terzo] [float] NULL,
    [Prezzo3_Libero1_Mezzo] [float] NULL,
    [Prezzo3_Libero1_Quarto] [float] NULL,
    [Prezzo3_Libero1_Terzo] [float] NULL,
    [Prezzo1_Libero2_Mezzo] [float] NULL,
    [Prezzo1_Libero2_Quarto] [float] NULL,
    [Prezzo1_Libero2_Terzo] [float] NULL,
    [Prezzo2_Libero2_Mezzo] [float] NULL,
    [Prezzo2_Libero2_Quarto] [float] NULL,
    [Prezzo2_Libero2_Terzo] [float] NULL,
    [Prezzo3_Libero2_Mezzo] [float] NULL,
    [Prezzo3_Libero2_Quarto] [float] NULL,
    [Prezzo3_Libero2_Terzo] [float] NULL,
    [Prezzo1_Libero3_Mezzo] [float] NULL,
    [Prezzo1_Libero3_Quarto] [float] NULL,
    [Prezzo1_Libero3_Terzo] [float] NULL,
    [Prezzo2_Libero3_Mezzo] [float] NULL,
    [Prezzo2_Libero3_Quarto] [float] NULL,
    [Prezzo2_Libero3_Terzo] [float] NULL,
    [Prezzo3_Libero3_Mezzo] [float] NULL,
    [Prezzo3_Libero3_Quarto] [float] NULL,
    [Prezzo3_Libero3_Terzo] [float] NULL,
    [Prezzo1_Libero4_Mezzo] [float] NULL,
    [Prezzo1_Libero4_Quarto] [float] NULL,
    [Prezzo1_Libero4_Terzo] [float] NULL,
    [Prezzo2_Libero4_Mezzo] [float] NULL,
    [Prezzo2_Libero4_Quarto] [float] NULL,
    [Prezzo2_Libero4_Terzo] [float] NULL,
    [Prezzo3_Libero4_Mezzo] [float] NULL,
    [Prezzo3_Libero4_Quarto] [float] NULL,
    [Prezzo3_Libero4_Terzo] [float] NULL,
    [bloccata] [int] NULL,
    [coloreSfondo] [int] NULL,
    [coloreTesto] [int] NULL,
    [preferitaPDA] [int] NULL,
    [preferitaPDA_PosPulsante] [int] NULL,
    [nonFiscale] [bit] NULL,
    [nonStampare] [bit] NULL,
    [UseGiacenzaLight] [bit] NULL,
    [SogliaSegnalazione] [float] NULL,
    [Giacenza] [float] NULL,
    [isMenuGiorno] [bit] NULL,
    [visibilePDA] [bit] NULL DEFAULT (1),
    [ordine] [int] NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabComande] (
    [id] [int] NOT NULL PRIMARY KEY,
    [idComanda] [int] NULL,
    [idTavolo] [int] NULL,
    [idSala] [int] NULL,
    [Riga] [int] NULL,
    [Ordinamento] [int] NULL,
    [idArticolo] [int] NULL,
    [Cat] [int] NULL,
    [Descrizione] [nvarchar](255) NULL,
    [Descrizione_Lingua_1] [nvarchar](255) NULL,
    [Descrizione_Lingua_2] [nvarchar](255) NULL,
    [Descrizione_Lingua_3] [nvarchar](255) NULL,
    [Descrizione_Lingua_4] [nvarchar](255) NULL,
    [Qta] [float] NULL,
    [qta_Mezza] [float] NULL,
    [qtaPreModifica] [float] NULL,
    [Prezzo] [float] NULL,
    [Totale] [float] NULL,
    [Aiva] [float] NULL,
    [Iva] [float] NULL,
    [Imponibile] [float] NULL,
    [idUtente] [int] NULL,
    [Turno] [int] NULL,
    [turnoPreModifica] [int] NULL,
    [Variazione] [int] NULL,
    [idVariazione] [int] NULL,
    [TipoVariazione] [int] NULL,
    [Eliminato] [int] NULL,
    [idTipoComanda] [int] NULL,
    [idListino] [int] NULL,
    [formato] [int] NULL,
    [Stampa] [int] NULL,
    [StampataAlmenoUnaVolta] [int] NULL,
    [Modificato] [int] NULL,
    [descrizionePreModifica] [nvarchar](1000) NULL,
    [descrizionePreModifica_Lingua_1] [nvarchar](1000) NULL,
    [descrizionePreModifica_Lingua_2] [nvarchar](1000) NULL,
    [descrizionePreModifica_Lingua_3] [nvarchar](1000) NULL,
    [descrizionePreModifica_Lingua_4] [nvarchar](1000) NULL,
    [bloccata] [int] NULL,
    [rigaStampabile] [int] NULL,
    [segnalazione] [int] NULL,
    [ora] [nvarchar](30) NULL,
    [idContoSeparato] [int] NULL,
    [idContoPDA] [int] NULL,
    [idMenuDelGiorno] [int] NULL,
    [MenuFisso] [int] NULL,
    [idRigaMaster_Mezza] [int] NULL,
    [tipoComposizione] [int] NULL,
    [nonFiscale] [int] NULL,
    [isOmaggio] [int] NULL,
    [idMenuFissoAssociato] [int] NULL,
    [prezzoComplessivo] [float] NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabIngredienti] (
    [idRiga] [int] NOT NULL PRIMARY KEY,
    [idPietanza] [int] NOT NULL,
    [idArticolo] [int] NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabSale] (
    [idSala] [int] NOT NULL PRIMARY KEY,
    [descrizioneSala] [nvarchar](50) NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabTavoli] (
    [idTavolo] [int] NOT NULL PRIMARY KEY,
    [idSala] [int] NOT NULL,
    [descrizioneTavolo] [nvarchar](50) NULL,
    [stato] [int] NULL DEFAULT (1),
    [OnWorking] [int] NULL DEFAULT (0),
    [PostiOccupati] [int] NULL DEFAULT (0),
    [MaxCoperti] [int] NULL,
    [idTavoloMaster] [int] NULL DEFAULT (-1),
    [sottoTavoliAttivi] [bit] NULL DEFAULT (0),
    [hasSottoTavoli] [bit] NULL DEFAULT (0),
    [conConto] [bit] NULL DEFAULT (0),
    [ordinamentoPDA] [int] NULL,
    [importoComandaAssociata] [float] NULL,
    [budgetMinimo] [float] NULL,
    [idListino] [int] NULL DEFAULT (1),
    [hasRichiestaConto] [int] NULL DEFAULT (0),
    [importoTotalePagamenti] [float] NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabTipoVariazioni] (
    [idTipoVariazione] [int] NOT NULL PRIMARY KEY,
    [Descrizione] [nvarchar](50) NULL,
    [Descrizione_Lingua_1] [nvarchar](50) NULL,
    [Descrizione_Lingua_2] [nvarchar](50) NULL,
    [Descrizione_Lingua_3] [nvarchar](50) NULL,
    [Descrizione_Lingua_4] [nvarchar](50) NULL,
    [filtroIngredientiPietanza] [int] NULL,
    [ordine] [int] NULL,
    [visibilePDA] [bit] NULL DEFAULT (1)
)
GO
CREATE TABLE [dbo].[PIZ_tabVariazioni] (
    [idVariazione] [int] NOT NULL PRIMARY KEY,
    [idTipoVariazione] [int] NOT NULL,
    [Codice] [nvarchar](20) NULL,
    [Descrizione] [nvarchar](100) NULL,
    [Descrizione_Lingua_1] [nvarchar](100) NULL,
    [Descrizione_Lingua_2] [nvarchar](100) NULL,
    [Descrizione_Lingua_3] [nvarchar](100) NULL,
    [Descrizione_Lingua_4] [nvarchar](100) NULL,
    [DescrizioneAggiunta] [nvarchar](50) NULL,
    [DescrizioneDiminuzione] [nvarchar](50) NULL,
    [DescrizioneAggiunta_Lingua_1] [nvarchar](50) NULL,
    [DescrizioneAggiunta_Lingua_2] [nvarchar](50) NULL,
    [DescrizioneAggiunta_Lingua_3] [nvarchar](50) NULL,
    [DescrizioneAggiunta_Lingua_4] [nvarchar](50) NULL,
    [DescrizioneDiminuzione_Lingua_1] [nvarchar](50) NULL,
    [DescrizioneDiminuzione_Lingua_2] [nvarchar](50) NULL,
    [DescrizioneDiminuzione_Lingua_3] [nvarchar](50) NULL,
    [DescrizioneDiminuzione_Lingua_4] [nvarchar](50) NULL,
    [AttivaAggiunta] [bit] NULL,
    [AttivaDiminuzione] [bit] NULL,
    [AliquotaIva] [float] NULL,
    [Prezzo1] [float] NULL,
    [Prezzo2] [float] NULL,
    [Prezzo3] [float] NULL,
    [Prezzo1Dim] [float] NULL,
    [Prezzo2Dim] [float] NULL,
    [Prezzo3Dim] [float] NULL,
    [Prezzo1_Mezzo] [float] NULL,
    [Prezzo2_Mezzo] [float] NULL,
    [Prezzo3_Mezzo] [float] NULL,
    [Prezzo1_Quarto] [float] NULL,
    [Prezzo2_Quarto] [float] NULL,
    [Prezzo3_Quarto] [float] NULL,
    [Prezzo1_Terzo] [float] NULL,
    [Prezzo2_Terzo] [float] NULL,
    [Prezzo3_Terzo] [float] NULL,
    [Prezzo1dim_Mezzo] [float] NULL,
    [Prezzo2dim_Mezzo] [float] NULL,
    [Prezzo3dim_Mezzo] [float] NULL,
    [Prezzo1dim_Quarto] [float] NULL,
    [Prezzo2dim_Quarto] [float] NULL,
    [Prezzo3dim_Quarto] [float] NULL,
    [Prezzo1dim_Terzo] [float] NULL,
    [Prezzo2dim_Terzo] [float] NULL,
    [Prezzo3dim_Terzo] [float] NULL,
    [Prezzo1_Libero1] [float] NULL,
    [Prezzo2_Libero1] [float] NULL,
    [Prezzo3_Libero1] [float] NULL,
    [Prezzo1_Libero2] [float] NULL,
    [Prezzo2_Libero2] [float] NULL,
    [Prezzo3_Libero2] [float] NULL,
    [Prezzo1_Libero3] [float] NULL,
    [Prezzo2_Libero3] [float] NULL,
    [Prezzo3_Libero3] [float] NULL,
    [Prezzo1_Libero4] [float] NULL,
    [Prezzo2_Libero4] [float] NULL,
    [Prezzo3_Libero4] [float] NULL,
    [Prezzo1dim_Libero1] [float] NULL,
    [Prezzo2dim_Libero1] [float] NULL,
    [Prezzo3dim_Libero1] [float] NULL,
    [Prezzo1dim_Libero2] [float] NULL,
    [Prezzo2dim_Libero2] [float] NULL,
    [Prezzo3dim_Libero2] [float] NULL,
    [Prezzo1dim_Libero3] [float] NULL,
    [Prezzo2dim_Libero3] [float] NULL,
    [Prezzo3dim_Libero3] [float] NULL,
    [Prezzo1dim_Libero4] [float] NULL,
    [Prezzo2dim_Libero4] [float] NULL,
    [Prezzo3dim_Libero4] [float] NULL,
    [idArticolo] [int] NULL,
    [visibilePDA] [bit] NULL DEFAULT (1)
)
GO
-- Users: Pwd holds the password encrypted by Due_CryptoUtils.EnCryptEx; Gruppo is the permission group.
CREATE TABLE [dbo].[tabUtenti] (
    [idUtente] [int] NOT NULL PRIMARY KEY,
    [Nome] [nvarchar](50) NULL,
    [Pwd] [nvarchar](255) NULL,
    [Gruppo] [int] NULL
)
GO
-- Handheld licences: c = the device key (its network adapters' addresses) encrypted, d = the licence data encrypted.
CREATE TABLE [dbo].[PIZ_tabLicenzePDA] (
    [id] [int] NOT NULL PRIMARY KEY,
    [c] [nvarchar](255) NULL,
    [d] [nvarchar](2000) NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabDettaglioStampaMenu] (
    [idDettaglio] [int] NOT NULL PRIMARY KEY,
    [idTestata] [int] NOT NULL,
    [idPietanza] [int] NOT NULL,
    [Ordine] [int] NULL,
    [Prezzo] [float] NULL
)
GO
-- Daily menus (attivo = offered today) and their options.
CREATE TABLE [dbo].[PIZ_tabTestateStampaMenu] (
    [idTestata] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](100) NULL,
    [attivo] [bit] NULL,
    [isUsaPrezziMenu] [bit] NULL,
    [isAttivoControllo] [bit] NULL,
    [isApplicaPrezzoVariazioneAggiunta] [bit] NULL,
    [isApplicaPrezzoVariazioneDiminuzione] [bit] NULL,
    [isUtilizzaComposizioni] [bit] NULL,
    [isUtilizzaFormati] [bit] NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabPrenotazioni] (
    [idPrenotazione] [int] NOT NULL PRIMARY KEY,
    [idTavolo] [int] NULL,
    [nominativo] [nvarchar](100) NULL,
    [dataPrenotazione] [datetime] NULL,
    [dataNotifica] [datetime] NULL
)
GO
-- Permissions per group: CodiceOperazione is 90000 + the handheld's operation code (Due_Operazione).
CREATE TABLE [dbo].[tabPermessi] (
    [IDGruppo] [int] NOT NULL,
    [CodiceOperazione] [int] NOT NULL,
    [Abilita] [bit] NULL,
    PRIMARY KEY ([IDGruppo], [CodiceOperazione])
)
GO
CREATE TABLE [dbo].[tabArticoli] (
    [idArticolo] [int] NOT NULL PRIMARY KEY,
    [Descrizione] [nvarchar](100) NULL
)
GO
CREATE TABLE [dbo].[tabImpostazioni] (
    [idImpostazione] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](100) NULL,
    [valore] [nvarchar](255) NULL
)
GO
CREATE TABLE [dbo].[tabPersonale] (
    [id] [int] NOT NULL PRIMARY KEY,
    [idUtente] [int] NULL,
    [idLingua] [int] NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabLingue] (
    [idLingua] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](50) NULL,
    [font] [nvarchar](50) NULL
)
GO
-- Daily-menu rules: at most Quantita dishes of one category group.
CREATE TABLE [dbo].[PIZ_tabRegoleMenu] (
    [idTestataMenu] [int] NOT NULL,
    [idGruppoCategoria] [int] NOT NULL,
    [Quantita] [float] NULL
)
GO
CREATE TABLE [dbo].[piz_Messaggi] (
    [id] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [idTavolo] [int] NULL,
    [idSala] [int] NULL,
    [TipoMessaggio] [nvarchar](50) NULL,
    [testoMessaggio] [nvarchar](1000) NULL,
    [Messaggio1] [nvarchar](1000) NULL,
    [Messaggio2] [nvarchar](1000) NULL,
    [UtenteMittente] [nvarchar](50) NULL,
    [UtenteDestinatario] [nvarchar](50) NULL,
    [ipMittente] [nvarchar](50) NULL,
    [ipDestinatario] [nvarchar](50) NULL,
    [idStampanti] [nvarchar](255) NULL,
    [NomiStampanti] [nvarchar](255) NULL,
    [stampaCompleta] [bit] NULL,
    [idUtente] [int] NULL,
    [DataOra] [datetime] NOT NULL DEFAULT (GETDATE()),
    [idComanda] [int] NULL,
    [StatoMessaggio] [int] NULL,
    [MessaggioLetto] [int] NULL,
    [MessaggioInviato] [int] NULL
)
GO
-- The bills asked from the handhelds ("Richiedi il conto"), one row per order sent to the till.
CREATE TABLE [dbo].[PIZ_tabContiPDA] (
    [idComanda] [int] NOT NULL,
    [idConto] [bigint] NOT NULL,
    [idTavoloOrigine] [int] NULL,
    [idSalaOrigine] [int] NULL,
    [idTavolo_tabComande] [int] NULL,
    [idSala_tabComande] [int] NULL,
    [idUtenteRichiesta] [int] NULL
)
GO
-- The tables the till has joined to others: the handheld offers them to be split again.
CREATE TABLE [dbo].[PIZ_TabTAvoliuniti] (
    [idTavolo] [int] NOT NULL,
    [idSala] [int] NOT NULL
)
GO
-- The production centres (kitchen, bar...) the custom print names its print rules by.
CREATE TABLE [dbo].[piz_tabCentriProduzione] (
    [id] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](50) NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabPagamentiConti] (
    [id] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [IDCOMANDA] [int] NULL,
    [Importo] [float] NULL
)
GO
-- Queues a message for the printer server and gives back its id.
CREATE PROCEDURE [dbo].[INSERISCI_MESSAGGIO]
    @ID_TAVOLO int,
    @ID_SALA int,
    @TIPO_MESSAGGIO nvarchar(50),
    @TESTO_MESSAGGIO nvarchar(1000),
    @MESSAGGIO1 nvarchar(1000),
    @MESSAGGIO2 nvarchar(1000),
    @UTENTE_MITTENTE nvarchar(50),
    @UTENTE_DESTINATARIO nvarchar(50),
    @IP_MITTENTE nvarchar(50),
    @IP_DESTINATARIO nvarchar(50),
    @ID_STAMPANTI nvarchar(255),
    @STAMPA_COMPLETA bit,
    @IDUTENTE int,
    @INDEX_MESSAGGIO_CREATO bigint OUTPUT
AS
BEGIN
    INSERT INTO piz_Messaggi (idTavolo, idSala, TipoMessaggio, testoMessaggio, Messaggio1, Messaggio2, UtenteMittente,
        UtenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente)
    VALUES (@ID_TAVOLO, @ID_SALA, @TIPO_MESSAGGIO, @TESTO_MESSAGGIO, @MESSAGGIO1, @MESSAGGIO2, @UTENTE_MITTENTE,
        @UTENTE_DESTINATARIO, @IP_MITTENTE, @IP_DESTINATARIO, @ID_STAMPANTI, @STAMPA_COMPLETA, @IDUTENTE)
    SET @INDEX_MESSAGGIO_CREATO = SCOPE_IDENTITY()
END
GO
-- Adds one row to the order of a table: the table's order keeps its idComanda (a new one when the table has
-- none), rows are numbered on, and a variation row belongs to the last dish row sent before it.
CREATE PROCEDURE [dbo].[INSERISCI_RIGACOMANDA]
    @ID_TAVOLO int,
    @ID_SALA int,
    @IS_VARIAZIONE int,
    @ID_PIETANZA int,
    @ID_CATEGORIA int,
    @FORMATO int,
    @DESCRIZIONE_RIGA nvarchar(255),
    @DESCRIZIONE_RIGA_LINGUA_1 nvarchar(255),
    @DESCRIZIONE_RIGA_LINGUA_2 nvarchar(255),
    @DESCRIZIONE_RIGA_LINGUA_3 nvarchar(255),
    @DESCRIZIONE_RIGA_LINGUA_4 nvarchar(255),
    @QTA_RIGA float,
    @QTA_PREMODIFICA_RIGA float,
    @PREZZO_RIGA float,
    @ID_LISTINO int,
    @TURNO_RIGA int,
    @TURNO_PREMODIFICA int,
    @ALIQUOTA_IVA float,
    @ID_UTENTE int,
    @STAMPA int,
    @MODIFICATO int,
    @ELIMINATO int,
    @DESCRIZIONE_PREMODIFICA nvarchar(1000),
    @DESCRIZIONE_PREMODIFICA_LINGUA_1 nvarchar(1000),
    @DESCRIZIONE_PREMODIFICA_LINGUA_2 nvarchar(1000),
    @DESCRIZIONE_PREMODIFICA_LINGUA_3 nvarchar(1000),
    @DESCRIZIONE_PREMODIFICA_LINGUA_4 nvarchar(1000),
    @BLOCCATA int,
    @STAMPATA_ALMENOUNAVOLTA int,
    @STAMPABILE int,
    @TIPO_VARIAZIONE int,
    @SEGNALAZIONE int,
    @ORA_INSERIMENTO_RIGA nvarchar(30),
    @ID_COMANDA_CREATA int,
    @ID_CONTOSEPARATO int,
    @IDMENUDELGIORNO int
AS
BEGIN
    DECLARE @idComanda int
    DECLARE @riga int
    DECLARE @idMaster int
    SELECT @idComanda = MAX(idComanda) FROM PIZ_tabComande WHERE idTavolo = @ID_TAVOLO AND idSala = @ID_SALA
    IF @idComanda IS NULL
        SELECT @idComanda = ISNULL(MAX(idComanda), 0) + 1 FROM PIZ_tabComande
    SELECT @riga = ISNULL(MAX(Riga), 0) + 1 FROM PIZ_tabComande WHERE idComanda = @idComanda
    SET @idMaster = 0
    IF @IS_VARIAZIONE <> 0
        SELECT @idMaster = ISNULL(MAX(Riga), 0) FROM PIZ_tabComande WHERE idComanda = @idComanda AND (Variazione = 0 OR Variazione IS NULL)
    INSERT INTO PIZ_tabComande (id, idComanda, idTavolo, idSala, Riga, Ordinamento, idArticolo, Cat, Descrizione,
        Descrizione_Lingua_1, Descrizione_Lingua_2, Descrizione_Lingua_3, Descrizione_Lingua_4, Qta, qtaPreModifica,
        Prezzo, Totale, Aiva, idUtente, Turno, turnoPreModifica, Variazione, idVariazione, TipoVariazione, Eliminato,
        idTipoComanda, idListino, formato, Stampa, StampataAlmenoUnaVolta, Modificato, descrizionePreModifica,
        descrizionePreModifica_Lingua_1, descrizionePreModifica_Lingua_2, descrizionePreModifica_Lingua_3,
        descrizionePreModifica_Lingua_4, bloccata, rigaStampabile, segnalazione, ora, idContoSeparato, idMenuDelGiorno,
        isOmaggio, nonFiscale)
    SELECT ISNULL(MAX(id), 0) + 1, @idComanda, @ID_TAVOLO, @ID_SALA, @riga, @riga, @ID_PIETANZA, @ID_CATEGORIA,
        @DESCRIZIONE_RIGA, @DESCRIZIONE_RIGA_LINGUA_1, @DESCRIZIONE_RIGA_LINGUA_2, @DESCRIZIONE_RIGA_LINGUA_3,
        @DESCRIZIONE_RIGA_LINGUA_4, @QTA_RIGA, @QTA_PREMODIFICA_RIGA, @PREZZO_RIGA, @PREZZO_RIGA * @QTA_RIGA,
        @ALIQUOTA_IVA, @ID_UTENTE, @TURNO_RIGA, @TURNO_PREMODIFICA, @IS_VARIAZIONE, @idMaster, @TIPO_VARIAZIONE,
        @ELIMINATO, 0, @ID_LISTINO, @FORMATO, @STAMPA, @STAMPATA_ALMENOUNAVOLTA, @MODIFICATO, @DESCRIZIONE_PREMODIFICA,
        @DESCRIZIONE_PREMODIFICA_LINGUA_1, @DESCRIZIONE_PREMODIFICA_LINGUA_2, @DESCRIZIONE_PREMODIFICA_LINGUA_3,
        @DESCRIZIONE_PREMODIFICA_LINGUA_4, @BLOCCATA, @STAMPABILE, @SEGNALAZIONE, @ORA_INSERIMENTO_RIGA,
        @ID_CONTOSEPARATO, @IDMENUDELGIORNO, 0, 0
    FROM PIZ_tabComande
END
GO
