-- Stand-in (stubs/Optima): Optima's tables in a company database, as its installation leaves them;
-- the Optima stand-in's objects are rows of these tables. Batches are separated by lines holding only GO.
CREATE TABLE CDN.Firma (Fir_FirId int IDENTITY(1,1) NOT NULL, Fir_Numer int NOT NULL, Fir_Wartosc nvarchar(1024) NULL)
GO
