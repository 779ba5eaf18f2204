-- Schema of the restaurant database EasyPOS (the POS back office's data), loaded by the SQL Server stand-in
-- (stubs/SqlServer): the tables the back office stand-in (stubs/zennoLia) keeps rooms, tables, the price list
-- and the orders in, which the table-service app's own SQL also reads (PIZ_tabTavoli, PIZ_tabComande, PIZ_tabPietanze).
CREATE TABLE [dbo].[PIZ_tabSale] (
    [idSala] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](50) NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabTavoli] (
    [idTavolo] [int] NOT NULL PRIMARY KEY,
    [idSala] [int] NOT NULL,
    [descrizione] [nvarchar](50) NOT NULL,
    [stato] [int] NOT NULL DEFAULT (1),
    [numeroCoperti] [int] NOT NULL DEFAULT (0),
    [onworking] [bit] NOT NULL DEFAULT (0),
    [hasPreordine] [bit] NOT NULL DEFAULT (0),
    [idTavoloMaster] [int] NOT NULL DEFAULT (0),
    [sottoTavoliAttivi] [bit] NOT NULL DEFAULT (0),
    [idListino] [int] NOT NULL DEFAULT (1)
)
GO
CREATE TABLE [dbo].[PIZ_tabCategorie] (
    [idCategoria] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](50) NOT NULL,
    [descrizionePulsante] [nvarchar](50) NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabPietanze] (
    [idPietanza] [int] NOT NULL PRIMARY KEY,
    [idCategoria] [int] NOT NULL,
    [codice] [nvarchar](20) NULL,
    [descrizione] [nvarchar](100) NOT NULL,
    [prezzo] [float] NOT NULL DEFAULT (0),
    [visibilePDA] [bit] NOT NULL DEFAULT (1),
    [isMenuGiorno] [bit] NOT NULL DEFAULT (0)
)
GO
CREATE TABLE [dbo].[PIZ_tabCategorieVariazioni] (
    [idCategoriaVariazioni] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](50) NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabCategorieCatVariazioni] (
    [idCategoria] [int] NOT NULL,
    [idCategoriaVariazioni] [int] NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabVariazioni] (
    [idVariazione] [int] NOT NULL PRIMARY KEY,
    [idCategoriaVariazioni] [int] NOT NULL,
    [codice] [nvarchar](20) NULL,
    [descrizione] [nvarchar](100) NOT NULL,
    [prezzoA] [float] NOT NULL DEFAULT (0),
    [prezzoB] [float] NOT NULL DEFAULT (0),
    [prezzoC] [float] NOT NULL DEFAULT (0),
    [prezzoDim] [float] NOT NULL DEFAULT (0),
    [attivaAggiunta] [bit] NOT NULL DEFAULT (1),
    [attivaDiminuzione] [bit] NOT NULL DEFAULT (1)
)
GO
CREATE TABLE [dbo].[PIZ_tabMenuDelGiorno] (
    [idMenu] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](50) NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabMenuDelGiornoPietanze] (
    [idMenu] [int] NOT NULL,
    [idPietanza] [int] NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabComande] (
    [idComanda] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [numeroComanda] [int] NOT NULL,
    [idTavolo] [int] NOT NULL,
    [idSala] [int] NOT NULL,
    [idCliente] [int] NOT NULL DEFAULT (0),
    [aperta] [bit] NOT NULL DEFAULT (1)
)
GO
CREATE TABLE [dbo].[PIZ_tabRigheComanda] (
    [idRiga] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [idComanda] [int] NOT NULL,
    [idPietanza] [int] NOT NULL,
    [descrizione] [nvarchar](100) NOT NULL,
    [qta] [float] NOT NULL,
    [prezzo] [float] NOT NULL,
    [turno] [int] NOT NULL DEFAULT (0),
    [famiglia] [smallint] NOT NULL DEFAULT (0),
    [stampabile] [bit] NOT NULL DEFAULT (1),
    [stampata] [bit] NOT NULL DEFAULT (0),
    [modificata] [bit] NOT NULL DEFAULT (0),
    [bloccata] [bit] NOT NULL DEFAULT (0),
    [eliminata] [bit] NOT NULL DEFAULT (0),
    [idMenuDelGiorno] [int] NOT NULL DEFAULT (0),
    [idUtente] [int] NOT NULL DEFAULT (0)
)
GO
CREATE TABLE [dbo].[PIZ_tabVariazioniRigheComanda] (
    [idVariazioneRiga] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [idRiga] [int] NOT NULL,
    [idVariazione] [int] NOT NULL,
    [descrizione] [nvarchar](100) NOT NULL,
    [tipo] [int] NOT NULL,
    [prezzo] [float] NOT NULL DEFAULT (0),
    [turno] [int] NOT NULL DEFAULT (0)
)
GO
CREATE TABLE [dbo].[PIZ_tabCentriProduzione] (
    [idCentro] [int] NOT NULL PRIMARY KEY,
    [descrizione] [nvarchar](50) NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabClienti] (
    [idCliente] [int] NOT NULL PRIMARY KEY,
    [ragioneSociale] [nvarchar](100) NOT NULL
)
GO
CREATE TABLE [dbo].[PIZ_tabFaxCentriProduzione] (
    [idFax] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [idCentro] [int] NOT NULL,
    [idSala] [int] NOT NULL,
    [idTavolo] [int] NOT NULL,
    [dati] [varbinary](max) NOT NULL
)
GO
