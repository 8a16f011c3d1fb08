-- Stand-in (stubs/Optima): Optima's tables in a company database, as its installation leaves them;
-- the Optima stand-in's objects are rows of these tables. Batches are separated by lines holding only GO.
CREATE TABLE CDN.Firma (Fir_FirId int IDENTITY(1,1) NOT NULL, Fir_Numer int NOT NULL, Fir_Wartosc nvarchar(1024) NULL)
GO
CREATE TABLE CDN.Kontrahenci (Knt_KntID int IDENTITY(1,1) NOT NULL, Knt_Kod nvarchar(50) NOT NULL, Knt_Nazwa1 nvarchar(255) NULL, Knt_Nazwa2 nvarchar(255) NULL,
  Knt_Nazwa3 nvarchar(255) NULL, Knt_Ulica nvarchar(60) NULL, Knt_NrDomu nvarchar(10) NULL, Knt_NrLokalu nvarchar(10) NULL, Knt_KodPocztowy nvarchar(10) NULL,
  Knt_Miasto nvarchar(60) NULL, Knt_Kraj nvarchar(60) NULL, Knt_Adres2 nvarchar(255) NULL, Knt_Nip nvarchar(20) NULL, Knt_NipE nvarchar(20) NULL,
  Knt_NipKraj nvarchar(2) NULL, Knt_NipPelny nvarchar(22) NULL, Knt_Finalny tinyint NOT NULL DEFAULT 0, Knt_Telefon1 nvarchar(30) NULL,
  Knt_Email nvarchar(255) NULL, Knt_Export tinyint NOT NULL DEFAULT 0, Knt_KrajISO nvarchar(2) NULL)
GO
INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nazwa1) VALUES (N'!NIEOKREŚLONY!', N'Nieokreślony')
GO
CREATE TABLE CDN.KntAtrybuty (KnA_KnAID int IDENTITY(1,1) NOT NULL, KnA_PodmiotId int NOT NULL, KnA_DeAId int NOT NULL, KnA_WartoscTxt nvarchar(1024) NULL)
GO
CREATE TABLE CDN.SchematyPlatnosci (SPl_SPlID int IDENTITY(1,1) NOT NULL, SPl_PodmiotID int NOT NULL, SPl_RachunekNr nvarchar(50) NULL,
  SPl_RachunekNr0 nvarchar(50) NULL, SPl_BNaID int NULL)
GO
CREATE TABLE CDN.Towary (Twr_TwrID int IDENTITY(1,1) NOT NULL, Twr_Kod nvarchar(50) NOT NULL, Twr_Nazwa nvarchar(255) NULL, Twr_EAN nvarchar(20) NULL,
  Twr_JM nvarchar(20) NOT NULL DEFAULT 'szt', Twr_Stawka decimal(5,2) NOT NULL DEFAULT 23, Twr_Flaga smallint NOT NULL DEFAULT 2)
GO
CREATE TABLE CDN.TwrStawki (TwV_TwVID int IDENTITY(1,1) NOT NULL, TwV_TwrID int NOT NULL, TwV_KodKraju nvarchar(2) NULL, TwV_Stawka decimal(5,2) NOT NULL DEFAULT 0,
  TwV_Flaga smallint NOT NULL DEFAULT 2)
GO
CREATE TABLE CDN.TraNag (TrN_TrNID int IDENTITY(1,1) NOT NULL, TrN_TypDokumentu int NOT NULL, TrN_Rodzaj int NOT NULL DEFAULT 0, TrN_Bufor smallint NOT NULL DEFAULT 0,
  TrN_OryginalID int NULL, TrN_Export int NOT NULL DEFAULT 0, TrN_PlatnikID int NULL, TrN_PodID int NULL, TrN_Waluta nvarchar(3) NULL,
  TrN_NumerPelny nvarchar(256) NULL, TrN_NumerString nvarchar(256) NULL, TrN_NumerObcy nvarchar(256) NULL, TrN_DDfId int NULL, TrN_NumerNr int NULL,
  TrN_Rejestr nvarchar(20) NULL, TrN_Rok int NULL, TrN_RazemBruttoWal decimal(15,2) NULL)
GO
CREATE TABLE CDN.TraElem (TrE_TrEID int IDENTITY(1,1) NOT NULL, TrE_TrNId int NOT NULL, TrE_Lp int NOT NULL DEFAULT 0, TrE_TwrId int NULL,
  TrE_TwrNazwa nvarchar(255) NULL, TrE_TwrOpis nvarchar(1024) NULL, TrE_JM nvarchar(20) NULL, TrE_Ilosc decimal(15,4) NOT NULL DEFAULT 0,
  TrE_Stawka decimal(5,2) NOT NULL DEFAULT 0, TrE_Flaga smallint NOT NULL DEFAULT 2, TrE_Cena0 decimal(15,4) NOT NULL DEFAULT 0,
  TrE_Cena0WD decimal(15,4) NOT NULL DEFAULT 0, TrE_Rabat decimal(5,2) NOT NULL DEFAULT 0, TrE_KatID int NULL, TrE_KatOpis nvarchar(255) NULL)
GO
CREATE TABLE CDN.TraVaT (TrV_TrVID int IDENTITY(1,1) NOT NULL, TrV_TrNID int NOT NULL, TrV_Stawka decimal(5,2) NOT NULL, TrV_Flaga smallint NOT NULL,
  TrV_NettoWal decimal(15,2) NOT NULL, TrV_VatWal decimal(15,2) NOT NULL)
GO
CREATE TABLE CDN.DefAtrybuty (DeA_DeAId int IDENTITY(1,1) NOT NULL, DeA_Kod nvarchar(20) NOT NULL, DeA_Typ int NOT NULL DEFAULT 0, DeA_Format int NOT NULL DEFAULT 1)
GO
CREATE TABLE CDN.DokAtrybuty (DAt_DAtID int IDENTITY(1,1) NOT NULL, DAt_TrNId int NULL, DAt_TrEId int NULL, DAt_DeAId int NOT NULL, DAt_Kod nvarchar(20) NULL,
  DAt_WartoscTxt nvarchar(1024) NULL)
GO
CREATE TABLE CDN.DokDefinicje (DDf_DDfID int IDENTITY(1,1) NOT NULL, DDf_Symbol nvarchar(10) NOT NULL, DDf_Klasa int NOT NULL,
  DDf_Numeracja nvarchar(100) NOT NULL DEFAULT '@symbol/@numer/@rok')
GO
CREATE TABLE CDN.Kategorie (Kat_KatID int IDENTITY(1,1) NOT NULL, Kat_KodSzczegol nvarchar(50) NULL)
GO
CREATE TABLE CDN.Konta (Acc_AccID int IDENTITY(1,1) NOT NULL, Acc_Numer nvarchar(50) NULL)
GO
CREATE TABLE CDN.FormyPlatnosci (FPl_FPlId int IDENTITY(1,1) NOT NULL, FPl_Nazwa nvarchar(50) NULL, FPl_NieAktywny tinyint NOT NULL DEFAULT 0)
GO
CREATE TABLE CDN.WalNazwy (WNa_WNaID int IDENTITY(1,1) NOT NULL, WNa_Symbol nvarchar(3) NULL)
GO
CREATE TABLE CDN.BnkNazwy (BNa_BNaID int IDENTITY(1,1) NOT NULL, BNa_Akronim nvarchar(20) NULL)
GO
CREATE TABLE CDN.EwidDodatkowe (EDN_EdnID int IDENTITY(1,1) NOT NULL, EDN_PodmiotTyp int NOT NULL DEFAULT 0, EDN_PodID int NULL, EDN_NipE nvarchar(20) NULL,
  EDN_NumerObcy nvarchar(256) NULL, EDN_MagazynZrodlowy nvarchar(20) NULL, EDN_MagazynDocelowy nvarchar(20) NULL, EDN_Typ int NOT NULL DEFAULT 0,
  EDN_Rejestr nvarchar(20) NULL, EDN_DataDok datetime NULL, EDN_DataOpe datetime NULL, EDN_DataWys datetime NULL, EDN_Platnosci int NOT NULL DEFAULT 0,
  EDN_KwotaRazem decimal(15,2) NOT NULL DEFAULT 0)
GO
CREATE TABLE CDN.KwotyDodatkowe (KDD_KDDID int IDENTITY(1,1) NOT NULL, KDD_EdnID int NOT NULL, KDD_KontoWnID int NULL, KDD_KontoMaID int NULL,
  KDD_Kwota decimal(15,2) NOT NULL DEFAULT 0, KDD_Waluta nvarchar(3) NULL)
GO
CREATE TABLE CDN.VatNag (VaN_VaNID int IDENTITY(1,1) NOT NULL, VaN_PodmiotTyp int NOT NULL DEFAULT 0, VaN_PodID int NULL, VaN_KntNipE nvarchar(20) NULL,
  VaN_KntNipKraj nvarchar(2) NULL, VaN_KntNazwa1 nvarchar(255) NULL, VaN_KntNazwa2 nvarchar(255) NULL, VaN_KntNazwa3 nvarchar(255) NULL,
  VaN_KntUlica nvarchar(60) NULL, VaN_KntKodPocztowy nvarchar(10) NULL, VaN_KntMiasto nvarchar(60) NULL, VaN_PodUlica nvarchar(60) NULL,
  VaN_PodMiasto nvarchar(60) NULL, VaN_PlatnikNazwa1 nvarchar(255) NULL, VaN_PlatnikNazwa2 nvarchar(255) NULL, VaN_PlatnikNazwa3 nvarchar(255) NULL,
  VaN_PlatnikUlica nvarchar(60) NULL, VaN_PlatnikMiasto nvarchar(60) NULL)
GO
CREATE TABLE CDN.BnkZdarzenia (BZd_BZdID int IDENTITY(1,1) NOT NULL, BZd_PodmiotID int NULL)
GO
CREATE TABLE CDN.Pracidx (Pra_PraId int IDENTITY(1,1) NOT NULL, Pra_Kod nvarchar(20) NULL)
GO
CREATE TABLE CDN.Deklaracje (Dkl_DklId int IDENTITY(1,1) NOT NULL, Dkl_PraId int NULL)
GO
CREATE TABLE CDN.Wyplaty (Wpl_WplId int IDENTITY(1,1) NOT NULL, Wpl_PraId int NULL)
GO
