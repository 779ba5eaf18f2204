-- The tables of the company database that the stock handler (004) reads and fills, in their plainest working
-- form: warehouses, stock per warehouse and barcode, and the barcodes of the catalogue. Loaded by the SQL Server
-- stand-in when database DUE_GIACENZE is first opened.

CREATE TABLE tabMagazzini (IdMagazzino int NOT NULL PRIMARY KEY, Magazzino nvarchar(50) NOT NULL)
GO
CREATE TABLE tabGiacenze (
    IdGiacenza int IDENTITY(1,1) PRIMARY KEY, IdMagazzino int NULL, Barcode nvarchar(30) NULL, IdArticolo int NULL,
    Giacenza float NULL, Ordinato float NULL, Arrivato float NULL, Impegnato float NULL, Disponibile float NULL,
    ScortaMinima float NULL, dataAgg datetime NULL, UtenteUltimoAccesso nvarchar(255) NULL)
GO
CREATE TABLE tabBarcode (
    idBarcode int IDENTITY(1,1) PRIMARY KEY, idArticolo int NOT NULL, Barcode nvarchar(30) NOT NULL,
    idVariante1 int NOT NULL DEFAULT 0, idVariante2 int NOT NULL DEFAULT 0, idVariante3 int NOT NULL DEFAULT 0,
    Annullato bit NULL DEFAULT 0, dataCreaz datetime NULL DEFAULT CURRENT_TIMESTAMP)
GO
