-- Schema of the restaurant database EasyPOS for the SQL Server stand-in (stubs/SqlServer): the tables and stored
-- procedures the easyPOS services of 044_DueEasyPos call (printer-server message queue, order-change log, dish stock,
-- handheld licences, front- and back-office DB versions). The rest of EasyPOS is in stubs/zennoLia/EasyPOS.schema.sql;
-- the stand-in runs both.
CREATE TABLE [dbo].[PIZ_Messaggi] (
    [id] [bigint] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [idTavolo] [int] NULL,
    [idSala] [int] NULL,
    [tipoMessaggio] [nvarchar](50) NULL,
    [testoMessaggio] [nvarchar](max) NULL,
    [messaggio1] [nvarchar](max) NULL,
    [messaggio2] [nvarchar](max) NULL,
    [turnoDaStampare] [int] NULL,
    [utenteMittente] [nvarchar](50) NULL,
    [utenteDestinatario] [nvarchar](50) NULL,
    [ipMittente] [nvarchar](50) NULL,
    [ipDestinatario] [nvarchar](50) NULL,
    [idStampanti] [nvarchar](255) NULL,
    [stampaCompleta] [bit] NOT NULL DEFAULT (0),
    [idUtente] [int] NULL,
    [DataOra] [datetime] NOT NULL DEFAULT (GETDATE()),
    [elaborato] [bit] NOT NULL DEFAULT (0)
)
GO
CREATE PROCEDURE [dbo].[INSERISCI_MESSAGGIO]
    @ID_TAVOLO int,
    @ID_SALA int,
    @TIPO_MESSAGGIO nvarchar(50),
    @TESTO_MESSAGGIO nvarchar(max),
    @MESSAGGIO1 nvarchar(max),
    @MESSAGGIO2 nvarchar(max),
    @TURNO_DA_STAMPARE int = NULL,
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
    INSERT INTO PIZ_Messaggi (idTavolo, idSala, tipoMessaggio, testoMessaggio, messaggio1, messaggio2, turnoDaStampare,
        utenteMittente, utenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente)
    VALUES (@ID_TAVOLO, @ID_SALA, @TIPO_MESSAGGIO, @TESTO_MESSAGGIO, @MESSAGGIO1, @MESSAGGIO2, @TURNO_DA_STAMPARE,
        @UTENTE_MITTENTE, @UTENTE_DESTINATARIO, @IP_MITTENTE, @IP_DESTINATARIO, @ID_STAMPANTI, @STAMPA_COMPLETA, @IDUTENTE)
    SET @INDEX_MESSAGGIO_CREATO = SCOPE_IDENTITY()
END
GO
-- 1 once the printer server has spooled the message (it sets elaborato), else 0.
CREATE PROCEDURE [oman].[IsMessageSpooledByServer]
    @messageId bigint
AS
BEGIN
    SELECT CAST(COUNT(*) AS int) FROM PIZ_Messaggi WHERE id = @messageId AND elaborato = 1
END
GO
CREATE TABLE [dbo].[PIZ_LogModificheComande] (
    [id] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DataOra] [datetime] NOT NULL DEFAULT (GETDATE()),
    [idUtente] [int] NOT NULL,
    [sala] [nvarchar](50) NULL,
    [tavolo] [nvarchar](50) NULL,
    [operazione] [nvarchar](50) NULL,
    [descrizionePreModifica] [nvarchar](100) NULL,
    [qtaPreModifica] [float] NULL,
    [prezzoPreModifica] [float] NULL,
    [descrizione] [nvarchar](100) NULL,
    [qta] [float] NULL,
    [prezzo] [float] NULL,
    [idSala] [int] NULL,
    [idTavolo] [int] NULL
)
GO
CREATE PROCEDURE [dbo].[LogModificheComande]
    @IDUTENTE int,
    @SALA nvarchar(50),
    @TAVOLO nvarchar(50),
    @OPERAZIONE nvarchar(50),
    @DESCRIZIONEPREMODIFICA nvarchar(100),
    @QTAPREMODIFICA float,
    @PREZZOPREMODIFICA float,
    @DESCRIZIONE nvarchar(100),
    @QTA float,
    @PREZZO float,
    @idSala int,
    @idTavolo int
AS
BEGIN
    INSERT INTO PIZ_LogModificheComande (idUtente, sala, tavolo, operazione, descrizionePreModifica, qtaPreModifica,
        prezzoPreModifica, descrizione, qta, prezzo, idSala, idTavolo)
    VALUES (@IDUTENTE, @SALA, @TAVOLO, @OPERAZIONE, @DESCRIZIONEPREMODIFICA, @QTAPREMODIFICA,
        @PREZZOPREMODIFICA, @DESCRIZIONE, @QTA, @PREZZO, @idSala, @idTavolo)
END
GO
-- Dish stock ("giacenza light"): the alert quantity and the quantity left of each dish kept in stock.
CREATE TABLE [dbo].[PIZ_tabGiacenzaPietanze] (
    [idPietanza] [int] NOT NULL PRIMARY KEY,
    [qtaAllarme] [float] NOT NULL DEFAULT (0),
    [qtaResidua] [float] NOT NULL DEFAULT (0)
)
GO
-- Columns in the order the storage monitor reads them: id, alert quantity, remaining quantity.
CREATE PROCEDURE [due_rest].[GetPietanzeGiacenzaLight]
AS
BEGIN
    SELECT idPietanza, qtaAllarme, qtaResidua FROM PIZ_tabGiacenzaPietanze
END
GO
-- Handheld licences: c = the device serial number encrypted, d = the encrypted extra licence data.
CREATE TABLE [dbo].[PIZ_tabLicenzePDA] (
    [c] [nvarchar](255) NOT NULL,
    [d] [nvarchar](max) NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabVersione] (
    [Versione] [nvarchar](50) NOT NULL
)
GO
CREATE TABLE [dbo].[tabVersione] (
    [Versione] [nvarchar](50) NOT NULL
)
GO
