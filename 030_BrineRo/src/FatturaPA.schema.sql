-- Schema of the database FatturaPA, loaded by the SQL Server stand-in (stubs/SqlServer) when the database is first
-- opened: the tables of the company database that the e-invoice export (fatturaPA.FatturaElettronica) reads.
-- tabImpostazioni holds the company settings as Descrizione/Valore pairs: RagioneSociale, PartitaIva, CodiceFiscale,
-- CodiceRegimeFiscale, Indirizzo, CAP, Citta, Provincia (a tabProvince code), ValutaAziendale (a tabValute name).
CREATE TABLE [dbo].[tabImpostazioni] (
    [IdImpostazione] [int] IDENTITY(1,1) NOT NULL,
    [Descrizione] [nvarchar](100) NOT NULL,
    [Valore] [nvarchar](255) NULL,
    CONSTRAINT [PK_tabImpostazioni] PRIMARY KEY CLUSTERED ([IdImpostazione] ASC)
)
GO
CREATE TABLE [dbo].[tabStati] (
    [Codice] [int] NOT NULL,
    [Descrizione] [nvarchar](100) NOT NULL,
    [CodiceISO] [nvarchar](2) NULL,
    CONSTRAINT [PK_tabStati] PRIMARY KEY CLUSTERED ([Codice] ASC)
)
GO
CREATE TABLE [dbo].[tabProvince] (
    [Codice] [nvarchar](2) NOT NULL,
    [Descrizione] [nvarchar](100) NULL,
    [CodiceStato] [int] NULL,
    CONSTRAINT [PK_tabProvince] PRIMARY KEY CLUSTERED ([Codice] ASC)
)
GO
CREATE TABLE [dbo].[tabValute] (
    [Valuta] [nvarchar](50) NOT NULL,
    [CodiceISO] [nvarchar](3) NULL,
    CONSTRAINT [PK_tabValute] PRIMARY KEY CLUSTERED ([Valuta] ASC)
)
GO
CREATE TABLE [dbo].[tabCausali] (
    [IdCausale] [int] IDENTITY(1,1) NOT NULL,
    [Descrizione] [nvarchar](100) NULL,
    [TipoDocumentoPA] [nvarchar](4) NULL,
    CONSTRAINT [PK_tabCausali] PRIMARY KEY CLUSTERED ([IdCausale] ASC)
)
GO
CREATE TABLE [dbo].[tabAliquoteIva] (
    [Codice] [nvarchar](10) NOT NULL,
    [Descrizione] [nvarchar](100) NULL,
    [Aliquota] [decimal](5, 2) NULL,
    [IdTipoAliquota] [int] NULL,
    CONSTRAINT [PK_tabAliquoteIva] PRIMARY KEY CLUSTERED ([Codice] ASC)
)
GO
CREATE TABLE [dbo].[tabClienti] (
    [IdCliente] [int] IDENTITY(1,1) NOT NULL,
    [RagioneSociale1] [nvarchar](100) NULL,
    [PersonaFisica] [bit] NOT NULL CONSTRAINT [DF_tabClienti_PersonaFisica] DEFAULT (0),
    [PartitaIva] [nvarchar](30) NULL,
    [CodiceFiscale] [nvarchar](16) NULL,
    [CodiceUnivocoUfficio] [nvarchar](7) NULL,
    [Indirizzo] [nvarchar](100) NULL,
    [CAP] [nvarchar](10) NULL,
    [Paese] [nvarchar](60) NULL,
    [Provincia] [nvarchar](2) NULL,
    [Stato] [nvarchar](100) NULL,
    CONSTRAINT [PK_tabClienti] PRIMARY KEY CLUSTERED ([IdCliente] ASC)
)
GO
CREATE TABLE [dbo].[tabTestateFatture] (
    [IdTestata] [int] IDENTITY(1,1) NOT NULL,
    [IdCausale] [int] NOT NULL,
    [IdCliente] [int] NOT NULL,
    [Bollettario] [nvarchar](10) NULL,
    [DataDocumento] [datetime] NOT NULL,
    [NumeroDocumento] [int] NOT NULL,
    [TotIvato] [decimal](18, 2) NULL,
    [SplitPayment] [decimal](18, 2) NULL,
    [RifNumeroDocumento] [nvarchar](50) NULL,
    [Note] [nvarchar](max) NULL,
    CONSTRAINT [PK_tabTestateFatture] PRIMARY KEY CLUSTERED ([IdTestata] ASC)
)
GO
CREATE TABLE [dbo].[tabDettaglioFatture] (
    [IdDettaglio] [int] IDENTITY(1,1) NOT NULL,
    [IdTestata] [int] NOT NULL,
    [BarCode] [nvarchar](50) NULL,
    [Descrizione] [nvarchar](255) NULL,
    [Quantita] [decimal](18, 3) NULL,
    [Imponibile] [decimal](18, 4) NULL,
    [AliquotaIva] [decimal](5, 2) NULL,
    [CodiceIva] [nvarchar](10) NULL,
    [UM] [nvarchar](10) NULL,
    CONSTRAINT [PK_tabDettaglioFatture] PRIMARY KEY CLUSTERED ([IdDettaglio] ASC)
)
GO
CREATE TABLE [dbo].[tabScadenzePagamenti] (
    [IdScadenza] [int] IDENTITY(1,1) NOT NULL,
    [IdTestata] [int] NOT NULL,
    [idTipologiaPagamento] [int] NOT NULL,
    [DataScadenza] [datetime] NULL,
    [ImportoPagamento] [decimal](18, 2) NOT NULL,
    CONSTRAINT [PK_tabScadenzePagamenti] PRIMARY KEY CLUSTERED ([IdScadenza] ASC)
)
GO
