-- Stand-in (stubs/Optima): what an Optima installation leaves in its configuration database, the
-- list of companies (CDN.Bazy) and Optima's operators with their passwords (CDN.Operatorzy), which
-- the Optima stand-in's login reads. Batches are separated by lines holding only GO.
CREATE TABLE CDN.Bazy (Baz_BazId int IDENTITY(1,1) NOT NULL, Baz_Nazwa nvarchar(40) NOT NULL, Baz_NazwaBazy nvarchar(128) NULL,
  Baz_SerwerBazy nvarchar(128) NULL, Baz_NazwaSerwera nvarchar(128) NULL, Baz_NIP nvarchar(20) NULL, Baz_Nieaktywna tinyint NOT NULL DEFAULT 0)
GO
CREATE TABLE CDN.Operatorzy (Ope_OpeID int IDENTITY(1,1) NOT NULL, Ope_Kod nvarchar(20) NOT NULL, Ope_Nazwisko nvarchar(50) NULL,
  Ope_Haslo nvarchar(128) NULL, Ope_Nieaktywny tinyint NOT NULL DEFAULT 0)
GO
