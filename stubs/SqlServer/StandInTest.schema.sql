-- Schema of the database StandInTest, loaded by the SQL Server stand-in (stubs/SqlServer) when the database is
-- first opened: the tables and procedure the tests use to reach the stand-in through the project's own code.
CREATE TABLE [dbo].[Articoli] (
    [idArticolo] [int] IDENTITY(1,1) NOT NULL,
    [Descrizione] [nvarchar](100) NOT NULL,
    [Prezzo] [decimal](18, 2) NULL,
    [DataAgg] [datetime] NULL CONSTRAINT [DF_Articoli_DataAgg] DEFAULT (getdate()),
    CONSTRAINT [PK_Articoli] PRIMARY KEY CLUSTERED ([idArticolo] ASC)
)
GO
CREATE PROCEDURE [dbo].[ContaArticoli]
    @MinPrezzo decimal(18, 2),
    @Totale int OUTPUT
AS
BEGIN
    SET NOCOUNT ON;
    SELECT @Totale = COUNT(*) FROM [dbo].[Articoli] WHERE Prezzo >= @MinPrezzo;
    RETURN @Totale;
END
GO
