-- Schema of the database FenreTix, loaded by the SQL Server stand-in (stubs/SqlServer) when the database is
-- first opened: the xml items table of MITEBEX_DbXmlDAL and the stored procedures its commands name
-- (loadCommand, saveAllowOverwriteCommand, saveDontAllowOverwriteCommand, deleteCommand, getAllCodesCommand,
-- checkDataExistenceCommand), each taking the item key as @PK and the item as @Content.
CREATE TABLE [dbo].[XmlItems] (
    [Code] [nvarchar](200) NOT NULL,
    [Content] [xml] NOT NULL,
    CONSTRAINT [PK_XmlItems] PRIMARY KEY CLUSTERED ([Code] ASC)
)
GO
CREATE PROCEDURE [dbo].[XmlItems_Load]
    @PK nvarchar(200)
AS
BEGIN
    SET NOCOUNT ON;
    SELECT [Content] FROM [dbo].[XmlItems] WHERE [Code] = @PK;
END
GO
CREATE PROCEDURE [dbo].[XmlItems_SaveAllowOverwrite]
    @PK nvarchar(200),
    @Content xml
AS
BEGIN
    IF EXISTS (SELECT 1 FROM [dbo].[XmlItems] WHERE [Code] = @PK)
        UPDATE [dbo].[XmlItems] SET [Content] = @Content WHERE [Code] = @PK;
    ELSE
        INSERT INTO [dbo].[XmlItems] ([Code], [Content]) VALUES (@PK, @Content);
END
GO
CREATE PROCEDURE [dbo].[XmlItems_SaveDontAllowOverwrite]
    @PK nvarchar(200),
    @Content xml
AS
BEGIN
    INSERT INTO [dbo].[XmlItems] ([Code], [Content]) VALUES (@PK, @Content);
END
GO
CREATE PROCEDURE [dbo].[XmlItems_Delete]
    @PK nvarchar(200)
AS
BEGIN
    DELETE FROM [dbo].[XmlItems] WHERE [Code] = @PK;
END
GO
CREATE PROCEDURE [dbo].[XmlItems_GetAllCodes]
AS
BEGIN
    SET NOCOUNT ON;
    SELECT [Code] FROM [dbo].[XmlItems] ORDER BY [Code];
END
GO
CREATE PROCEDURE [dbo].[XmlItems_CheckDataExistence]
    @PK nvarchar(200)
AS
BEGIN
    SET NOCOUNT ON;
    SELECT COUNT(*) FROM [dbo].[XmlItems] WHERE [Code] = @PK;
END
GO
