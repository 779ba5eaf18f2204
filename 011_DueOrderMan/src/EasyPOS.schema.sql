-- Schema of the restaurant database EasyPOS for the SQL Server stand-in (stubs/SqlServer): the tables and stored
-- procedures the table-service core 011_DueOrderMan calls itself (users and their permissions, customers search,
-- preorders of the tables, menu-of-the-day rules, split bills of the handhelds). The rooms, tables, price list and
-- orders are in stubs/zennoLia/EasyPOS.schema.sql, the printer-server queue in 044_DueEasyPos/src/EasyPOS.schema.sql;
-- the stand-in runs all three.
CREATE TABLE [dbo].[tabUtenti] (
    [idUtente] [int] NOT NULL PRIMARY KEY,
    [Nome] [nvarchar](50) NOT NULL,
    [Pwd] [nvarchar](255) NULL,
    [Gruppo] [int] NOT NULL DEFAULT (0)
)
GO
CREATE TABLE [dbo].[tabPermessi] (
    [IdGruppo] [int] NOT NULL,
    [CodiceOperazione] [int] NOT NULL,
    [Abilita] [bit] NOT NULL DEFAULT (1),
    PRIMARY KEY ([IdGruppo], [CodiceOperazione])
)
GO
-- 1 when the user's group may run the operation, else 0.
CREATE PROCEDURE [oman].[CheckUserPermission]
    @codiceoperazione bigint,
    @idutente bigint
AS
BEGIN
    SELECT CAST(COUNT(*) AS int) FROM tabUtenti u INNER JOIN tabPermessi p ON p.IdGruppo = u.Gruppo
    WHERE u.idUtente = @idutente AND p.CodiceOperazione = @codiceoperazione AND p.Abilita = 1
END
GO
-- Customers whose name holds the searched text (ID, Description cut to @descrLength), after the neutral
-- "no customer" entry when @forceNeutral is set; at most @top rows.
CREATE PROCEDURE [oman].[FindClientiBySearchString]
    @searchString nvarchar(100),
    @top int,
    @descrLength int,
    @forceNeutral bit,
    @neutralDescription nvarchar(100)
AS
BEGIN
    SELECT TOP (@top) ID, Description FROM (
        SELECT 0 AS ord, 1000 AS ID, @neutralDescription AS Description WHERE @forceNeutral = 1
        UNION ALL
        SELECT 1 AS ord, idCliente AS ID, LEFT(ragioneSociale, @descrLength) AS Description FROM PIZ_tabClienti
        WHERE idCliente <> 1000 AND ragioneSociale LIKE '%' + @searchString + '%'
    ) c ORDER BY ord, Description
END
GO
-- Dishes preordered for a table (by the guests): a row per dish, then its variations (variazione = 1, idVariazione
-- = the dish row they belong to).
CREATE TABLE [dbo].[PIZ_tabComandeGuest] (
    [id] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [idComanda] [int] NOT NULL,
    [idTavolo] [int] NOT NULL,
    [riga] [int] NOT NULL,
    [variazione] [bit] NULL,
    [turno] [int] NOT NULL DEFAULT (1),
    [idArticolo] [int] NOT NULL,
    [qta] [float] NOT NULL DEFAULT (1),
    [idVariazione] [int] NULL,
    [TipoVariazione] [int] NULL,
    [idMenuFissoAssociato] [int] NULL
)
GO
-- The preorders (distinct preorder ids) of the tables of a room and of all the tables.
CREATE PROCEDURE [oman].[RecuperaInfoPreordiniPerSala]
    @idSala bigint
AS
BEGIN
    SELECT
        (SELECT CAST(COUNT(DISTINCT g.idComanda) AS int) FROM PIZ_tabComandeGuest g INNER JOIN PIZ_tabTavoli t ON t.idTavolo = g.idTavolo WHERE t.idSala = @idSala) AS NumeroPreordiniInSala,
        (SELECT CAST(COUNT(DISTINCT idComanda) AS int) FROM PIZ_tabComandeGuest) AS NumeroPreordiniInTotale
END
GO
-- Menu of the day rules: how many dishes of a category group each menu holds.
CREATE TABLE [dbo].[PIZ_tabRegoleMenu] (
    [idTestataMenu] [int] NOT NULL,
    [idGruppoCategoria] [int] NOT NULL,
    [Quantita] [float] NOT NULL DEFAULT (0),
    PRIMARY KEY ([idTestataMenu], [idGruppoCategoria])
)
GO
-- Bills the handhelds split off an order.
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
