-- The company database DUE as the web-shop sync (018 with 043) uses it: the tables it reads and writes and the
-- stored procedures it calls, in their plainest working form (one language, it-IT). Loaded by the SQL Server
-- stand-in when database DUE is first opened.

CREATE TABLE tabImpostazioni (Descrizione nvarchar(100) NOT NULL PRIMARY KEY, Valore nvarchar(255) NULL)
GO
INSERT INTO tabImpostazioni (Descrizione, Valore) VALUES ('GiacenzaByTrigger', 'true')
GO
INSERT INTO tabImpostazioni (Descrizione, Valore) VALUES ('WEB_GiacenzaByTrigger', 'true')
GO
CREATE TABLE tabWeb_BatchAggiornamenti (
    id int IDENTITY(1,1) PRIMARY KEY, inizio datetime NULL, fine datetime NULL,
    numeroAggiornamentiProcessati int NOT NULL DEFAULT 0, numeroErrori int NOT NULL DEFAULT 0, stato nvarchar(4000) NULL,
    inizioImportOrdini datetime NULL, fineImportOrdini datetime NULL, importOrdiniCompletatoCorrettamente bit NULL)
GO
CREATE TABLE tabWeb_Aggiornamenti (
    id int IDENTITY(1,1) PRIMARY KEY, idTipoDato int NOT NULL, idTipoOperazione int NOT NULL,
    Codice1 nvarchar(50) NULL, Codice2 nvarchar(50) NULL, Descrizione nvarchar(255) NULL,
    ChangedIMG bit NOT NULL DEFAULT 0, Processato bit NOT NULL DEFAULT 0, idBatchAggiornamenti int NULL,
    errore bit NULL, descrizioneErrore nvarchar(4000) NULL, DataInizioElaborazione datetime NULL, DataFineElaborazione datetime NULL)
GO
CREATE TABLE AssociationKey (
    Entity varchar(50) NOT NULL, LocalKey int NOT NULL, RemoteKey int NOT NULL, PercorsoImmagine nvarchar(500) NULL,
    ValoreDatoUlterioreBooleano bit NULL, idVariante1 int NULL, idVariante2 int NULL, idVariante3 int NULL,
    Barcode nvarchar(30) NULL, idListino int NULL)
GO
CREATE TABLE tabCategorieWeb (
    id int NOT NULL PRIMARY KEY, ParentCategoryId int NULL, Nome nvarchar(128) NOT NULL, Descrizione nvarchar(4000) NULL,
    Ordine int NOT NULL DEFAULT 0, imagepath nvarchar(500) NULL, PubblicaSuEcommerce bit NULL)
GO
CREATE TABLE tabArticoli (
    idArticolo int NOT NULL PRIMARY KEY, Codice nvarchar(50) NULL, Descrizione nvarchar(128) NOT NULL,
    DescrizioneBreve nvarchar(800) NULL, DescrizioneLunga nvarchar(4000) NULL, PrezzoVendita float NULL,
    AliquotaIva float NULL, UM nvarchar(10) NULL, UM2 nvarchar(10) NULL, CoeffConversione float NULL,
    TipoUmVen int NULL, TipoUmMag int NULL, VariantiAttive int NULL, idCategoriaWeb int NULL, idProduttore int NULL,
    Peso float NULL, Larghezza float NULL, Altezza float NULL, Profondita float NULL, Riferimento nvarchar(50) NULL,
    PubblicaSuEcommerce bit NULL, InOfferta bit NULL, InVetrina bit NULL,
    Immagine nvarchar(500) NULL, Immagine2 nvarchar(500) NULL, Immagine3 nvarchar(500) NULL,
    Immagine4 nvarchar(500) NULL, Immagine5 nvarchar(500) NULL)
GO
CREATE TABLE tabArticoliCategorieWeb (idArticolo int NOT NULL, idCategoriaWeb int NOT NULL)
GO
CREATE TABLE tabArticoliCorrelati (idArticolo int NOT NULL, idArticoloCorrelato int NOT NULL)
GO
CREATE TABLE tabProduttori (idProduttore int NOT NULL PRIMARY KEY, Nome nvarchar(128) NOT NULL)
GO
CREATE TABLE tabBarcode (
    idBarcode int IDENTITY(1,1) PRIMARY KEY, idArticolo int NOT NULL, Barcode nvarchar(30) NOT NULL,
    idVariante1 int NOT NULL DEFAULT 0, idVariante2 int NOT NULL DEFAULT 0, idVariante3 int NOT NULL DEFAULT 0,
    Annullato bit NULL DEFAULT 0, dataCreaz datetime NULL DEFAULT CURRENT_TIMESTAMP)
GO
CREATE TABLE tabMagazzini (IdMagazzino int NOT NULL PRIMARY KEY, Magazzino nvarchar(50) NOT NULL)
GO
CREATE TABLE tabGiacenze (
    IdGiacenza int IDENTITY(1,1) PRIMARY KEY, IdMagazzino int NULL, Barcode nvarchar(30) NULL, IdArticolo int NULL,
    Giacenza float NULL, Ordinato float NULL, Arrivato float NULL, Impegnato float NULL, Disponibile float NULL,
    ScortaMinima float NULL, dataAgg datetime NULL, UtenteUltimoAccesso nvarchar(255) NULL)
GO
CREATE TABLE tabListini (idListino int NOT NULL PRIMARY KEY, Nome nvarchar(50) NOT NULL, Predefinito bit NOT NULL DEFAULT 0, TipoPrezzo int NOT NULL DEFAULT 0)
GO
CREATE TABLE tabPrezziVendita (idArticolo int NOT NULL, idListino int NOT NULL, PrezzoVendita float NULL, Sconto float NULL)
GO
CREATE TABLE tabStati (Descrizione nvarchar(50) NOT NULL, CodiceISO nvarchar(3) NOT NULL)
GO
INSERT INTO tabStati (Descrizione, CodiceISO) VALUES ('ITALIA', 'IT')
GO
CREATE TABLE tabClienti (
    idCliente int IDENTITY(1,1) PRIMARY KEY, CodiceCliente nvarchar(50) NULL, RagioneSociale1 nvarchar(80) NOT NULL,
    RagioneSociale2 nvarchar(80) NULL, Indirizzo nvarchar(150) NULL, CAP nvarchar(50) NULL, Paese nvarchar(50) NULL,
    Provincia nvarchar(4) NULL, Stato nvarchar(50) NULL, PartitaIVA nvarchar(50) NULL, CodiceFiscale nvarchar(50) NULL,
    Riferimento nvarchar(50) NULL, Telefono nvarchar(50) NULL, Telefono2 nvarchar(50) NULL, Email nvarchar(255) NULL,
    SitoInternet nvarchar(50) NULL, Note nvarchar(3000) NULL, Sesso nvarchar(1) NULL, DataDiNascita datetime NULL,
    BloccaInvioNewsletter bit NULL, WebUsername nvarchar(255) NULL, StatoCliente bit NOT NULL DEFAULT 1, idListino int NULL)
GO
CREATE TABLE tabDestinazioni (
    idDestinazione int IDENTITY(1,1) PRIMARY KEY, idCliente int NULL, RagioneSociale nvarchar(80) NULL,
    Indirizzo nvarchar(150) NULL, CAP nvarchar(50) NULL, Citta nvarchar(50) NULL, Provincia nvarchar(50) NULL,
    Stato nvarchar(50) NULL, Predefinita bit NULL DEFAULT 0, Locked bit NULL, dataAgg datetime NULL,
    UtenteUltimoAccesso nvarchar(255) NULL, isFatturazione bit NULL, coloreDestinazione int NULL, idZona int NULL,
    CodiceDestinazione nvarchar(50) NULL, PartitaIva nvarchar(50) NULL, Telefono nvarchar(50) NULL, WebUserName nvarchar(255) NULL)
GO
CREATE TABLE tabTipologiePagamento (ID int IDENTITY(1,1) PRIMARY KEY, Descrizione nvarchar(50) NOT NULL)
GO
CREATE TABLE tabCorrieri (ID int IDENTITY(1,1) PRIMARY KEY, Nome nvarchar(100) NOT NULL)
GO
CREATE TABLE tabTestataOrdiniCliente (
    idOrdine int IDENTITY(1,1) PRIMARY KEY, idCliente int NULL, idPagamento int NULL, NumeroOrdine int NULL,
    Data datetime NULL, AmmontareImponibile float NULL, AmmontareIVA float NULL, Importo float NULL,
    NomeCorriere nvarchar(50) NULL, idIndirizzoDestinazione int NULL, TassoDiCambio float NULL, idCorriere int NULL,
    idIndirizzoFatturazione int NULL, DataConsegnaRichiesta datetime NULL, Note nvarchar(3000) NULL,
    Stato nvarchar(1) NULL, RifDocCliente nvarchar(100) NULL)
GO
CREATE TABLE tabDettaglioOrdiniCliente (
    idRiga int IDENTITY(1,1) PRIMARY KEY, idOrdine int NOT NULL, idArticolo int NULL, Barcode nvarchar(30) NULL,
    Descrizione nvarchar(4000) NULL, Quantita float NULL, PrezzoNettoIVA float NULL, Prezzo float NULL,
    PrezzoUnitario float NULL, NumeroRiga int NULL, TotaleNettoSconto float NULL, AmmontareImponibile float NULL,
    AmmontareIVA float NULL, AliquotaIVA float NULL, Sconto float NULL, UM nvarchar(10) NULL, UM2 nvarchar(10) NULL,
    Quantita2 float NULL)
GO
CREATE TABLE tabOrdini_Periodicita (ID bigint IDENTITY(1,1) PRIMARY KEY, IdTestataOrdine int NULL)
GO
CREATE TABLE tabDettaglioOrdini_Periodicita (ID bigint IDENTITY(1,1) PRIMARY KEY, IdTestataOrdine int NULL, idDettaglioOrdine int NULL)
GO

-- Views the uploader reads.
CREATE VIEW Prestashop_CategoriesAssociation AS
SELECT c.id, c.ParentCategoryId, pk.RemoteKey AS ParentRemoteKey, c.Descrizione AS description, c.Nome AS name, c.Ordine,
       c.imagepath, ak.RemoteKey, c.PubblicaSuEcommerce
FROM tabCategorieWeb c
LEFT JOIN AssociationKey ak ON ak.Entity = 'categorie' AND ak.LocalKey = c.id
LEFT JOIN AssociationKey pk ON pk.Entity = 'categorie' AND pk.LocalKey = c.ParentCategoryId
GO
CREATE VIEW Prestashop_EnsureWebCategoriesbyProductId AS
SELECT ac.idArticolo, ac.idCategoriaWeb AS id, ak.RemoteKey AS remoteKey
FROM tabArticoliCategorieWeb ac
LEFT JOIN AssociationKey ak ON ak.Entity = 'categorie' AND ak.LocalKey = ac.idCategoriaWeb
GO
CREATE VIEW prestashop_webProduct AS
SELECT a.idArticolo AS LocalKey, ak.RemoteKey, CAST(0 AS bit) AS dependsOnStock
FROM tabArticoli a LEFT JOIN AssociationKey ak ON ak.Entity = 'articoli' AND ak.LocalKey = a.idArticolo
GO

-- Settings, triggers and the change queue.
CREATE PROCEDURE GetImpostazione @Descrizione nvarchar(100)
AS
SELECT Valore FROM tabImpostazioni WHERE Descrizione = @Descrizione
GO
-- The stand-in has no triggers: changes are queued in tabWeb_Aggiornamenti by the programs that make them.
CREATE PROCEDURE HookCatalogStorageStockMonitoring
AS
UPDATE tabImpostazioni SET Valore = 'true' WHERE Descrizione = 'GiacenzaByTrigger'
GO
CREATE PROCEDURE Create_Hook_WEB_CatalogStorageStock
AS
UPDATE tabImpostazioni SET Valore = 'true' WHERE Descrizione = 'WEB_GiacenzaByTrigger'
GO
CREATE PROCEDURE Create_Hook_WEB_Customers
AS
RETURN 0
GO
CREATE PROCEDURE Create_Hook_WEB_Destinations
AS
RETURN 0
GO
CREATE PROCEDURE getNextSyncInfo
AS
SELECT TOP 1 id, idTipoDato, idTipoOperazione, Codice1, Codice2, Descrizione, ChangedIMG, Processato
FROM tabWeb_Aggiornamenti WHERE Processato = 0 ORDER BY id
GO
CREATE PROCEDURE getIdOfProductsSynchronizedDuringLastBatch
AS
SELECT ak.LocalKey, ak.RemoteKey FROM AssociationKey ak
WHERE ak.Entity = 'articoli' AND ak.LocalKey IN (
    SELECT CAST(w.Codice2 AS int) FROM tabWeb_Aggiornamenti w
    WHERE w.idTipoDato = 1 AND w.idBatchAggiornamenti = (SELECT MAX(id) FROM tabWeb_BatchAggiornamenti))
GO

-- Products.
CREATE PROCEDURE getProductInfo @IdProdotto int
AS
SELECT CAST(ISNULL(a.PubblicaSuEcommerce, 1) AS bit) AS IsOnline, a.idCategoriaWeb AS id_category_default, a.idArticolo AS LocalKey,
       CAST(ISNULL(a.Profondita, 0) AS float) AS depth, CAST(ISNULL(a.Altezza, 0) AS float) AS height,
       CAST(ISNULL(a.AliquotaIva, 0) AS float) AS AliquotaIva, ISNULL(a.UM, '') AS unity,
       CAST(ISNULL(a.Peso, 0) AS float) AS weight, CAST(ISNULL(a.Larghezza, 0) AS float) AS width,
       CAST(ISNULL(a.PrezzoVendita, 0) AS float) AS SalePrice, CAST(ISNULL(a.InOfferta, 0) AS bit) AS isOnSale,
       0 AS DefaultImageId,
       (SELECT TOP 1 b.Barcode FROM tabBarcode b WHERE b.idArticolo = a.idArticolo AND ISNULL(b.Annullato, 0) = 0 ORDER BY b.idBarcode) AS barcode,
       ISNULL((SELECT ak.RemoteKey FROM AssociationKey ak WHERE ak.Entity = 'produttori' AND ak.LocalKey = a.idProduttore), 0) AS ManufacturerId,
       ISNULL(a.Riferimento, a.Codice) AS Riferimento, CAST(ISNULL(a.InVetrina, 0) AS bit) AS ShowInShowcase
FROM tabArticoli a WHERE a.idArticolo = @IdProdotto
GO
CREATE PROCEDURE getLocalizzazioneNomeProdotto @idProdotto int
AS
SELECT 'it-IT' AS CultureName, Descrizione AS Nome FROM tabArticoli WHERE idArticolo = @idProdotto
GO
CREATE PROCEDURE getLocalizzazioneUrlRewritingProdotto @idProdotto int
AS
SELECT 'it-IT' AS CultureName, Descrizione AS UrlRewriting FROM tabArticoli WHERE idArticolo = @idProdotto
GO
CREATE PROCEDURE getLocalizzazioneMetaKeywordsProdotto @idProdotto int
AS
SELECT 'it-IT' AS CultureName, Descrizione AS MetaKeywords FROM tabArticoli WHERE idArticolo = @idProdotto
GO
CREATE PROCEDURE getLocalizzazioneMetaDescriptionProdotto @idProdotto int
AS
SELECT 'it-IT' AS CultureName, ISNULL(DescrizioneBreve, Descrizione) AS MetaDescription FROM tabArticoli WHERE idArticolo = @idProdotto
GO
CREATE PROCEDURE getLocalizzazioneMetaTitleProdotto @idProdotto int
AS
SELECT 'it-IT' AS CultureName, Descrizione AS MetaTitle FROM tabArticoli WHERE idArticolo = @idProdotto
GO
CREATE PROCEDURE getLocalizzazioneDescrizioneLungaProdotto @idProdotto int
AS
SELECT 'it-IT' AS CultureName, ISNULL(DescrizioneLunga, '') AS Descrizione FROM tabArticoli WHERE idArticolo = @idProdotto
GO
CREATE PROCEDURE getLocalizzazioneDescrizioneCortaProdotto @idProdotto int
AS
SELECT 'it-IT' AS CultureName, ISNULL(DescrizioneBreve, '') AS Descrizione FROM tabArticoli WHERE idArticolo = @idProdotto
GO
CREATE PROCEDURE getAssociazioniCategorieWebProdotto @IdProdotto int
AS
SELECT ak.RemoteKey AS idRemotoCategoriaWeb FROM tabArticoliCategorieWeb ac
JOIN AssociationKey ak ON ak.Entity = 'categorie' AND ak.LocalKey = ac.idCategoriaWeb
WHERE ac.idArticolo = @IdProdotto
GO
CREATE PROCEDURE getAssociazioniDatiAggiuntiviProdotto @IdProdotto int
AS
SELECT 0 AS idRemotoDefinizione, 0 AS idRemotoValore WHERE 1 = 0
GO
CREATE PROCEDURE getCorrelatedProducts @idArticolo int
AS
SELECT ak.RemoteKey AS remoteKey FROM tabArticoliCorrelati c
JOIN AssociationKey ak ON ak.Entity = 'articoli' AND ak.LocalKey = c.idArticoloCorrelato
WHERE c.idArticolo = @idArticolo
GO
CREATE PROCEDURE getManufacturerInfo @IdProdotto int
AS
SELECT p.idProduttore AS chiaveLocale, ak.RemoteKey AS chiaveRemota, p.Nome
FROM tabArticoli a JOIN tabProduttori p ON p.idProduttore = a.idProduttore
LEFT JOIN AssociationKey ak ON ak.Entity = 'produttori' AND ak.LocalKey = p.idProduttore
WHERE a.idArticolo = @IdProdotto
GO
CREATE PROCEDURE getQuantitaDisponibilePerProdotto @idLocaleProdotto int
AS
SELECT ISNULL(SUM(g.Giacenza), 0) FROM tabGiacenze g
WHERE g.IdArticolo = @idLocaleProdotto OR g.Barcode IN (SELECT b.Barcode FROM tabBarcode b WHERE b.idArticolo = @idLocaleProdotto)
GO
CREATE PROCEDURE getQuantitaDisponibilePerCombinazione @idLocaleProdotto int, @idRemotoCombinazione int
AS
SELECT ISNULL(SUM(g.Giacenza), 0) FROM tabGiacenze g
WHERE g.Barcode IN (SELECT ak.Barcode FROM AssociationKey ak WHERE ak.Entity = 'combinazioni' AND ak.LocalKey = @idLocaleProdotto AND ak.RemoteKey = @idRemotoCombinazione)
GO

-- Product images (paths in tabArticoli.Immagine..Immagine5, uploaded ones in AssociationKey 'ImmagineArticolo').
CREATE PROCEDURE ecommerce_getProductImagesNotYetSynced @IdProdotto int
AS
SELECT p.PercorsoImmagine FROM (
    SELECT Immagine AS PercorsoImmagine FROM tabArticoli WHERE idArticolo = @IdProdotto
    UNION SELECT Immagine2 FROM tabArticoli WHERE idArticolo = @IdProdotto
    UNION SELECT Immagine3 FROM tabArticoli WHERE idArticolo = @IdProdotto
    UNION SELECT Immagine4 FROM tabArticoli WHERE idArticolo = @IdProdotto
    UNION SELECT Immagine5 FROM tabArticoli WHERE idArticolo = @IdProdotto) p
WHERE p.PercorsoImmagine IS NOT NULL AND p.PercorsoImmagine <> ''
  AND NOT EXISTS (SELECT 1 FROM AssociationKey ak WHERE ak.Entity = 'ImmagineArticolo' AND ak.LocalKey = @IdProdotto AND ak.PercorsoImmagine = p.PercorsoImmagine)
GO
CREATE PROCEDURE ecommerce_getProductImagesAlreadySynced @IdLocaleProdotto int
AS
SELECT ak.LocalKey AS localKeyProdotto, p.RemoteKey AS remoteKeyProdotto, ak.RemoteKey AS remoteKeyImmagine, ak.PercorsoImmagine
FROM AssociationKey ak JOIN AssociationKey p ON p.Entity = 'articoli' AND p.LocalKey = ak.LocalKey
WHERE ak.Entity = 'ImmagineArticolo' AND ak.LocalKey = @IdLocaleProdotto
GO
CREATE PROCEDURE ecommerce_getDeletedProductImages @IdProdotto int
AS
SELECT ak.RemoteKey, ak.PercorsoImmagine FROM AssociationKey ak
WHERE ak.Entity = 'ImmagineArticolo' AND ak.LocalKey = @IdProdotto
  AND NOT EXISTS (SELECT 1 FROM tabArticoli a WHERE a.idArticolo = @IdProdotto
                  AND ak.PercorsoImmagine IN (ISNULL(a.Immagine, ''), ISNULL(a.Immagine2, ''), ISNULL(a.Immagine3, ''), ISNULL(a.Immagine4, ''), ISNULL(a.Immagine5, '')))
GO
CREATE PROCEDURE ecommerce_getCombinationImagesAssociations @IdProdotto int, @IdVariante1 int = NULL, @IdVariante2 int = NULL, @IdVariante3 int = NULL
AS
SELECT ak.RemoteKey AS ImageRemoteKey FROM AssociationKey ak
WHERE ak.Entity = 'ImmagineVariante' AND ak.LocalKey = @IdProdotto
  AND ISNULL(ak.idVariante1, 0) = ISNULL(@IdVariante1, 0) AND ISNULL(ak.idVariante2, 0) = ISNULL(@IdVariante2, 0) AND ISNULL(ak.idVariante3, 0) = ISNULL(@IdVariante3, 0)
GO

-- Combinations (one per barcode with variants; variant values associated as 'OptionValue').
CREATE PROCEDURE getRemoteKeyOfProductCombinationsToDelete @IdProdotto int
AS
SELECT ak.RemoteKey AS RemoteCombinationId FROM AssociationKey ak
WHERE ak.Entity = 'combinazioni' AND ak.LocalKey = @IdProdotto
  AND NOT EXISTS (SELECT 1 FROM tabBarcode b WHERE b.idArticolo = @IdProdotto AND b.Barcode = ak.Barcode AND ISNULL(b.Annullato, 0) = 0)
GO
CREATE PROCEDURE getProductCombinationsToAdd @IdProdotto int
AS
SELECT b.idArticolo AS LocalIdProdotto, p.RemoteKey AS RemoteIdProdotto, b.Barcode AS barcode,
       (SELECT SUM(g.Giacenza) FROM tabGiacenze g WHERE g.Barcode = b.Barcode) AS giacenza,
       CAST(a.PrezzoVendita AS float) AS prezzoVendita,
       b.idVariante1 AS LocalIdVariante1, v1.RemoteKey AS RemoteIdVariante1,
       b.idVariante2 AS LocalIdVariante2, v2.RemoteKey AS RemoteIdVariante2,
       b.idVariante3 AS LocalIdVariante3, v3.RemoteKey AS RemoteIdVariante3
FROM tabBarcode b JOIN tabArticoli a ON a.idArticolo = b.idArticolo
JOIN AssociationKey p ON p.Entity = 'articoli' AND p.LocalKey = b.idArticolo
LEFT JOIN AssociationKey v1 ON v1.Entity = 'OptionValue' AND v1.LocalKey = b.idVariante1
LEFT JOIN AssociationKey v2 ON v2.Entity = 'OptionValue' AND v2.LocalKey = b.idVariante2
LEFT JOIN AssociationKey v3 ON v3.Entity = 'OptionValue' AND v3.LocalKey = b.idVariante3
WHERE b.idArticolo = @IdProdotto AND ISNULL(b.Annullato, 0) = 0
  AND NOT EXISTS (SELECT 1 FROM AssociationKey c WHERE c.Entity = 'combinazioni' AND c.LocalKey = b.idArticolo AND c.Barcode = b.Barcode)
GO
CREATE PROCEDURE getProductCombinationsToUpdate @IdProdotto int
AS
SELECT c.RemoteKey AS RemoteCombinationId, p.RemoteKey AS RemoteIdProdotto, b.Barcode AS barcode,
       (SELECT SUM(g.Giacenza) FROM tabGiacenze g WHERE g.Barcode = b.Barcode) AS giacenza,
       CAST(a.PrezzoVendita AS float) AS prezzoVendita,
       b.idVariante1 AS LocalIdVariante1, v1.RemoteKey AS RemoteIdVariante1,
       b.idVariante2 AS LocalIdVariante2, v2.RemoteKey AS RemoteIdVariante2,
       b.idVariante3 AS LocalIdVariante3, v3.RemoteKey AS RemoteIdVariante3
FROM tabBarcode b JOIN tabArticoli a ON a.idArticolo = b.idArticolo
JOIN AssociationKey p ON p.Entity = 'articoli' AND p.LocalKey = b.idArticolo
JOIN AssociationKey c ON c.Entity = 'combinazioni' AND c.LocalKey = b.idArticolo AND c.Barcode = b.Barcode
LEFT JOIN AssociationKey v1 ON v1.Entity = 'OptionValue' AND v1.LocalKey = b.idVariante1
LEFT JOIN AssociationKey v2 ON v2.Entity = 'OptionValue' AND v2.LocalKey = b.idVariante2
LEFT JOIN AssociationKey v3 ON v3.Entity = 'OptionValue' AND v3.LocalKey = b.idVariante3
WHERE b.idArticolo = @IdProdotto AND ISNULL(b.Annullato, 0) = 0
GO

-- Categories.
CREATE PROCEDURE getLocalizzazioneNomeCategorieRicorsive @idCategoriaRicorsiva int
AS
SELECT 'it-IT' AS CultureName, Nome FROM tabCategorieWeb WHERE id = @idCategoriaRicorsiva
GO
CREATE PROCEDURE getLocalizzazioneDescrizioneCategorieRicorsive @idCategoriaRicorsiva int
AS
SELECT 'it-IT' AS CultureName, ISNULL(Descrizione, '') AS Descrizione FROM tabCategorieWeb WHERE id = @idCategoriaRicorsiva
GO

-- Additional data (features) and variants: none are kept in this plainest form of the database.
CREATE PROCEDURE getDefinizioniDatiAggiuntivi
AS
SELECT 0 AS idLocaleDefinizione, 0 AS TipoCampo, 0 AS TipoRappresentazione, NULL AS idRemotoDefinizione WHERE 1 = 0
GO
CREATE PROCEDURE getDefinizioniDatiAggiuntiviProdotto @IdProdotto int
AS
SELECT 0 AS idLocaleDefinizione, 0 AS TipoCampo, 0 AS TipoRappresentazione, NULL AS idRemotoDefinizione WHERE 1 = 0
GO
CREATE PROCEDURE getGruppiVarianti @idLocaleGruppoVariante int = NULL, @idLocaleProdotto int = NULL
AS
SELECT 0 AS localId, NULL AS remoteId, '' AS Descrizione, 0 AS LocalKey, NULL AS RemoteKey WHERE 1 = 0
GO
CREATE PROCEDURE getValoriVarianti @idLocaleProdotto int = NULL, @idLocaleValoreVariante int = NULL
AS
SELECT 0 AS LocalKey, NULL AS RemoteKey, NULL AS GroupOptionRemoteKey WHERE 1 = 0
GO

-- Price lists (the default one is the product's price).
CREATE PROCEDURE getNonDefaultSalePriceLists
AS
SELECT l.idListino AS localIdListino, ak.RemoteKey AS remoteIdListino, l.Nome AS NomeListino, CAST(1 AS bit) AS PrezzoDaSincronizzare
FROM tabListini l LEFT JOIN AssociationKey ak ON ak.Entity = 'ListinoVendita' AND ak.LocalKey = l.idListino
WHERE l.Predefinito = 0
GO
CREATE PROCEDURE getNonDefaultSalePriceListToRemove
AS
SELECT ak.RemoteKey AS remoteIdListino FROM AssociationKey ak
WHERE ak.Entity = 'ListinoVendita' AND NOT EXISTS (SELECT 1 FROM tabListini l WHERE l.idListino = ak.LocalKey AND l.Predefinito = 0)
GO
CREATE PROCEDURE getNonDefaultSalePriceListForProduct @IdProdotto int
AS
SELECT l.idListino AS localIdListino, ak.RemoteKey AS remoteIdListino, l.Nome AS NomeListino, CAST(1 AS bit) AS PrezzoDaSincronizzare
FROM tabListini l JOIN tabPrezziVendita pv ON pv.idListino = l.idListino AND pv.idArticolo = @IdProdotto
LEFT JOIN AssociationKey ak ON ak.Entity = 'ListinoVendita' AND ak.LocalKey = l.idListino
WHERE l.Predefinito = 0
GO
CREATE PROCEDURE getValidProductSalePriceInNonDefaultPriceList @IdProdotto int
AS
SELECT l.idListino AS localIdListino, lk.RemoteKey AS remoteIdListino, sp.RemoteKey AS remoteIdPrezzo, 0 AS remoteIdCombinazione,
       pv.idArticolo AS localIdArticolo, pk.RemoteKey AS remoteIdArticolo, 0 AS localIdVariante1, 0 AS remoteIdVariante1,
       0 AS localIdVariante2, 0 AS remoteIdVariante2, 0 AS localIdVariante3, 0 AS remoteIdVariante3,
       CAST(ISNULL(pv.PrezzoVendita, 0) AS float) AS PrezzoVendita, CAST(ISNULL(pv.Sconto, 0) AS float) AS Sconto
FROM tabPrezziVendita pv JOIN tabListini l ON l.idListino = pv.idListino AND l.Predefinito = 0
JOIN AssociationKey lk ON lk.Entity = 'ListinoVendita' AND lk.LocalKey = l.idListino
JOIN AssociationKey pk ON pk.Entity = 'articoli' AND pk.LocalKey = pv.idArticolo
LEFT JOIN AssociationKey sp ON sp.Entity = 'PrezzoVendita' AND sp.LocalKey = pv.idArticolo AND sp.idListino = l.idListino
WHERE pv.idArticolo = @IdProdotto
GO
CREATE PROCEDURE getDeletedProductSalePriceInNonDefaultPriceList @IdProdotto int
AS
SELECT ak.RemoteKey AS idPrezzoRemoto FROM AssociationKey ak
WHERE ak.Entity = 'PrezzoVendita' AND ak.LocalKey = @IdProdotto
  AND NOT EXISTS (SELECT 1 FROM tabPrezziVendita pv WHERE pv.idArticolo = @IdProdotto AND pv.idListino = ak.idListino)
GO

-- Customers and destinations.
CREATE PROCEDURE getCustomer @IdCustomer int
AS
SELECT c.Sesso, c.DataDiNascita AS DataNascita, c.Email, c.StatoCliente, c.WebUsername, c.RagioneSociale1, c.RagioneSociale2,
       c.Note AS NoteCliente, c.Paese, c.Indirizzo, c.CAP, c.Telefono, c.Telefono2,
       CAST(NULL AS int) AS idCountry,
       c.Stato, c.idListino AS Listino
FROM tabClienti c WHERE c.idCliente = @IdCustomer
GO
CREATE PROCEDURE getDestinazioni @idCustomer int
AS
SELECT idDestinazione, Indirizzo, Citta, Provincia, Telefono, PartitaIva, CAP, RagioneSociale, WebUserName, Stato
FROM tabDestinazioni WHERE idCliente = @idCustomer
GO
CREATE PROCEDURE getDestinazioniCliente @idCliente int = NULL, @idCustomer int = NULL
AS
SELECT d.idDestinazione AS chiaveLocale, ak.RemoteKey AS chiaveRemota FROM tabDestinazioni d
LEFT JOIN AssociationKey ak ON ak.Entity = 'addresses' AND ak.LocalKey = d.idDestinazione
WHERE d.idCliente = ISNULL(@idCliente, @idCustomer)
GO

-- Orders from the shop (043).
CREATE PROCEDURE setCliente @IdCliente int OUTPUT, @RagioneSociale1 nvarchar(80), @RagioneSociale2 nvarchar(80), @Indirizzo nvarchar(150),
    @CAP nvarchar(50), @Paese nvarchar(50), @Provincia nvarchar(4), @Stato nvarchar(50), @PartitaIVA nvarchar(50),
    @CodiceFiscale nvarchar(50), @Riferimento nvarchar(50), @Telefono nvarchar(50), @Telefono2 nvarchar(50), @Email nvarchar(255),
    @SitoInternet nvarchar(50), @Note nvarchar(3000), @Sesso nvarchar(1), @DataDiNascita datetime, @BloccaInvioNewsletter bit,
    @CodiceCliente nvarchar(50)
AS
IF @IdCliente IS NULL
BEGIN
    INSERT INTO tabClienti (RagioneSociale1, RagioneSociale2, Indirizzo, CAP, Paese, Provincia, Stato, PartitaIVA, CodiceFiscale, Riferimento,
        Telefono, Telefono2, Email, SitoInternet, Note, Sesso, DataDiNascita, BloccaInvioNewsletter, CodiceCliente)
    VALUES (@RagioneSociale1, @RagioneSociale2, @Indirizzo, @CAP, @Paese, @Provincia, @Stato, @PartitaIVA, @CodiceFiscale, @Riferimento,
        @Telefono, @Telefono2, @Email, @SitoInternet, @Note, @Sesso, @DataDiNascita, @BloccaInvioNewsletter, @CodiceCliente)
    SET @IdCliente = SCOPE_IDENTITY()
END
ELSE
    UPDATE tabClienti SET RagioneSociale1 = @RagioneSociale1, RagioneSociale2 = @RagioneSociale2, Indirizzo = @Indirizzo, CAP = @CAP,
        Paese = @Paese, Provincia = @Provincia, Stato = @Stato, PartitaIVA = @PartitaIVA, CodiceFiscale = @CodiceFiscale,
        Telefono = @Telefono, Telefono2 = @Telefono2, Email = @Email, SitoInternet = @SitoInternet, Note = @Note
    WHERE idCliente = @IdCliente
RETURN 0
GO
CREATE PROCEDURE setIndirizzo @IdIndirizzo int OUTPUT, @idCliente int, @RagioneSociale nvarchar(50), @Indirizzo nvarchar(150), @CAP nvarchar(50),
    @Citta nvarchar(50), @Provincia nvarchar(50), @Stato nvarchar(50), @PartitaIVAoCodiceFiscale nvarchar(50), @Telefono nvarchar(50)
AS
IF @IdIndirizzo IS NULL
BEGIN
    INSERT INTO tabDestinazioni (idCliente, RagioneSociale, Indirizzo, CAP, Citta, Provincia, Stato, PartitaIva, Telefono, Predefinita, dataAgg)
    VALUES (@idCliente, @RagioneSociale, @Indirizzo, @CAP, @Citta, @Provincia, @Stato, @PartitaIVAoCodiceFiscale, @Telefono, 0, GETDATE())
    SET @IdIndirizzo = SCOPE_IDENTITY()
END
ELSE
    UPDATE tabDestinazioni SET idCliente = @idCliente, RagioneSociale = @RagioneSociale, Indirizzo = @Indirizzo, CAP = @CAP, Citta = @Citta,
        Provincia = @Provincia, Stato = @Stato, PartitaIva = @PartitaIVAoCodiceFiscale, Telefono = @Telefono, dataAgg = GETDATE()
    WHERE idDestinazione = @IdIndirizzo
RETURN 0
GO
CREATE PROCEDURE setCorriere @idCorriere int OUTPUT, @Nome nvarchar(100)
AS
IF @idCorriere IS NULL
BEGIN
    INSERT INTO tabCorrieri (Nome) VALUES (@Nome)
    SET @idCorriere = SCOPE_IDENTITY()
END
ELSE
    UPDATE tabCorrieri SET Nome = @Nome WHERE ID = @idCorriere
RETURN 0
GO
CREATE PROCEDURE getCorriere @FiltroNome nvarchar(100)
AS
SELECT ID, Nome FROM tabCorrieri WHERE Nome = @FiltroNome
GO
CREATE PROCEDURE getTipologiaPagamento @FiltroDescrizione nvarchar(50)
AS
SELECT ID, Descrizione FROM tabTipologiePagamento WHERE Descrizione = @FiltroDescrizione
GO
CREATE PROCEDURE setTipologiaPagamento @idTipologiaPagamento int OUTPUT, @Descrizione nvarchar(50)
AS
INSERT INTO tabTipologiePagamento (Descrizione) VALUES (@Descrizione)
SET @idTipologiaPagamento = SCOPE_IDENTITY()
RETURN 0
GO
CREATE PROCEDURE setTestataOrdineCliente @IdOrdine int OUTPUT, @IdCliente int, @IdPagamento int, @NumeroOrdine int, @Data datetime,
    @AmmontareImponibile float, @AmmontareIVA float, @Importo float, @NomeCorriere nvarchar(50), @idIndirizzoDestinazione int,
    @TassoDiCambio float, @idCorriere int, @idIndirizzoFatturazione int, @DataConsegnaRichiesta datetime, @Note nvarchar(3000), @Stato nvarchar(1)
AS
IF @IdOrdine IS NULL
BEGIN
    INSERT INTO tabTestataOrdiniCliente (idCliente, idPagamento, NumeroOrdine, Data, AmmontareImponibile, AmmontareIVA, Importo, NomeCorriere,
        idIndirizzoDestinazione, TassoDiCambio, idCorriere, idIndirizzoFatturazione, DataConsegnaRichiesta, Note, Stato)
    VALUES (@IdCliente, @IdPagamento, @NumeroOrdine, @Data, @AmmontareImponibile, @AmmontareIVA, @Importo, @NomeCorriere,
        @idIndirizzoDestinazione, @TassoDiCambio, @idCorriere, @idIndirizzoFatturazione, @DataConsegnaRichiesta, @Note, @Stato)
    SET @IdOrdine = SCOPE_IDENTITY()
END
ELSE
    UPDATE tabTestataOrdiniCliente SET idCliente = @IdCliente, idPagamento = @IdPagamento, NumeroOrdine = @NumeroOrdine, Data = @Data,
        AmmontareImponibile = @AmmontareImponibile, AmmontareIVA = @AmmontareIVA, Importo = @Importo, NomeCorriere = @NomeCorriere,
        idIndirizzoDestinazione = @idIndirizzoDestinazione, TassoDiCambio = @TassoDiCambio, idCorriere = @idCorriere,
        idIndirizzoFatturazione = @idIndirizzoFatturazione, DataConsegnaRichiesta = @DataConsegnaRichiesta, Note = @Note,
        Stato = ISNULL(@Stato, Stato)
    WHERE idOrdine = @IdOrdine
RETURN 0
GO
CREATE PROCEDURE setTestataOrdineClientePanifici @IdOrdine int OUTPUT, @IdCliente int, @IdPagamento int, @NumeroOrdine int, @Data datetime,
    @AmmontareImponibile float, @AmmontareIVA float, @Importo float, @NomeCorriere nvarchar(50), @idIndirizzoDestinazione int,
    @TassoDiCambio float, @idCorriere int, @idIndirizzoFatturazione int, @DataConsegnaRichiesta datetime, @Note nvarchar(3000), @Stato nvarchar(1),
    @RifDocCliente nvarchar(100)
AS
EXEC setTestataOrdineCliente @IdOrdine OUTPUT, @IdCliente, @IdPagamento, @NumeroOrdine, @Data, @AmmontareImponibile, @AmmontareIVA, @Importo,
    @NomeCorriere, @idIndirizzoDestinazione, @TassoDiCambio, @idCorriere, @idIndirizzoFatturazione, @DataConsegnaRichiesta, @Note, @Stato
UPDATE tabTestataOrdiniCliente SET RifDocCliente = @RifDocCliente WHERE idOrdine = @IdOrdine
RETURN 0
GO
CREATE PROCEDURE setDettaglioOrdineCliente @IdRiga int OUTPUT, @IdOrdine int, @idArticolo int, @Barcode nvarchar(30), @Quantita float,
    @PrezzoNettoIVA float, @Prezzo float, @PrezzoUnitario float, @NumeroRiga int, @TotaleNettoSconto float, @AmmontareImponibile float,
    @AmmontareIVA float, @DatiProdotto nvarchar(4000)
AS
IF @IdRiga IS NULL
BEGIN
    INSERT INTO tabDettaglioOrdiniCliente (idOrdine, idArticolo, Barcode, Descrizione, Quantita, PrezzoNettoIVA, Prezzo, PrezzoUnitario, NumeroRiga,
        TotaleNettoSconto, AmmontareImponibile, AmmontareIVA)
    VALUES (@IdOrdine, @idArticolo, @Barcode, @DatiProdotto, @Quantita, @PrezzoNettoIVA, @Prezzo, @PrezzoUnitario, @NumeroRiga,
        @TotaleNettoSconto, @AmmontareImponibile, @AmmontareIVA)
    SET @IdRiga = SCOPE_IDENTITY()
END
ELSE
    UPDATE tabDettaglioOrdiniCliente SET idOrdine = @IdOrdine, idArticolo = @idArticolo, Barcode = @Barcode, Descrizione = @DatiProdotto,
        Quantita = @Quantita, PrezzoNettoIVA = @PrezzoNettoIVA, Prezzo = @Prezzo, PrezzoUnitario = @PrezzoUnitario, NumeroRiga = @NumeroRiga,
        TotaleNettoSconto = @TotaleNettoSconto, AmmontareImponibile = @AmmontareImponibile, AmmontareIVA = @AmmontareIVA
    WHERE idRiga = @IdRiga
RETURN 0
GO
CREATE PROCEDURE setDettaglioSpeseTrasportoOrdineCliente @IdRiga int OUTPUT, @IdOrdine int, @Descrizione nvarchar(4000), @AliquotaIVA float,
    @PrezzoNettoIVA float, @Prezzo float, @PrezzoUnitario float, @NumeroRiga int, @TotaleNettoSconto float, @AmmontareImponibile float,
    @AmmontareIVA float
AS
IF @IdRiga IS NULL
BEGIN
    INSERT INTO tabDettaglioOrdiniCliente (idOrdine, Descrizione, Quantita, AliquotaIVA, PrezzoNettoIVA, Prezzo, PrezzoUnitario, NumeroRiga,
        TotaleNettoSconto, AmmontareImponibile, AmmontareIVA)
    VALUES (@IdOrdine, @Descrizione, 1, @AliquotaIVA, @PrezzoNettoIVA, @Prezzo, @PrezzoUnitario, @NumeroRiga, @TotaleNettoSconto,
        @AmmontareImponibile, @AmmontareIVA)
    SET @IdRiga = SCOPE_IDENTITY()
END
ELSE
    UPDATE tabDettaglioOrdiniCliente SET AliquotaIVA = @AliquotaIVA, PrezzoNettoIVA = @PrezzoNettoIVA, Prezzo = @Prezzo, PrezzoUnitario = @PrezzoUnitario,
        NumeroRiga = @NumeroRiga, TotaleNettoSconto = @TotaleNettoSconto, AmmontareImponibile = @AmmontareImponibile, AmmontareIVA = @AmmontareIVA
    WHERE idRiga = @IdRiga
RETURN 0
GO
CREATE PROCEDURE setDettaglioScontoSulTotaleOrdineCliente @IdRiga int OUTPUT, @IdOrdine int, @Descrizione nvarchar(4000), @Sconto float
AS
IF @IdRiga IS NULL
BEGIN
    INSERT INTO tabDettaglioOrdiniCliente (idOrdine, Descrizione, Quantita, Sconto) VALUES (@IdOrdine, @Descrizione, 1, @Sconto)
    SET @IdRiga = SCOPE_IDENTITY()
END
ELSE
    UPDATE tabDettaglioOrdiniCliente SET Sconto = @Sconto WHERE idRiga = @IdRiga
RETURN 0
GO
