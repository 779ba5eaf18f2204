-- Schema of the restaurant database EasyPOS for the SQL Server stand-in (stubs/SqlServer): the fidelity cards that
-- the table-service screens 010 read (credit left) and create (Due.Fidelity.Due_FidelityManager).
CREATE TABLE [dbo].[tabTessereFidelity] (
    [ID] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [IdModelloTessera] [int] NOT NULL,
    [IdCliente] [int] NOT NULL,
    [CodiceTessera] [nvarchar](50) NOT NULL,
    [ValidaDal] [datetime] NULL,
    [ValidaAl] [datetime] NULL,
    [PercentualeSconto] [float] NOT NULL DEFAULT (0),
    [TotaleImporto] [decimal](18, 2) NOT NULL DEFAULT (0),
    [Abilitata] [bit] NOT NULL DEFAULT (1),
    [DataCreazione] [datetime] NULL,
    [CreataDa] [nvarchar](50) NULL
)
GO
-- The card with the code, with its credit in TotaleImporto; no row when there is none.
CREATE PROCEDURE [oman].[GetFidelityByCode]
    @CodiceTessera nvarchar(50)
AS
BEGIN
    SELECT ID, CodiceTessera, TotaleImporto FROM tabTessereFidelity WHERE CodiceTessera = @CodiceTessera AND Abilitata = 1
END
GO
-- Adds a card and returns its ID.
CREATE PROCEDURE [oman].[CreateFidelity]
    @IdModelloTessera int,
    @IdCliente int,
    @CodiceTessera nvarchar(50),
    @ValidaDal datetime,
    @ValidaAl datetime,
    @PercentualeSconto float,
    @TotaleImporto float,
    @Abilitata bit,
    @DataCreazione datetime,
    @CreataDa nvarchar(50)
AS
BEGIN
    INSERT INTO tabTessereFidelity (IdModelloTessera, IdCliente, CodiceTessera, ValidaDal, ValidaAl, PercentualeSconto, TotaleImporto, Abilitata, DataCreazione, CreataDa)
    VALUES (@IdModelloTessera, @IdCliente, @CodiceTessera, @ValidaDal, @ValidaAl, @PercentualeSconto, @TotaleImporto, @Abilitata, @DataCreazione, @CreataDa)
    SELECT CAST(SCOPE_IDENTITY() AS int)
END
GO
