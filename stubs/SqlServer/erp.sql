-- Stand-in for SQL Server (not the real thing) for this project's tests and runs.
-- SQLite schema of the ERP tables, limited to the columns that src/FormTray.vb and
-- src/mdlAyar.vb read or write. Money and quantity columns are "float" (REAL affinity,
-- read back as Double), ids "integer", dates "datetime" (stored as 'yyyy-MM-dd HH:mm:ss').
-- Text compares case-insensitively, as under the ERP's SQL Server collation.
-- Only tbAlisVeris.nAlisVerisID, tbStok/tbStokSinifi.nStokID, tbMusteri/tbMusteriNufusu.nMusteriID,
-- and the sKasiyerRumuzu/sOdemeSekli join keys repeat across tables that the program joins
-- with "select *"; every other column name is unique within each join.
-- The program's own tables (belvonix_okc_Kayit, belvonix_okc_KKOdeme) and its trigger are
-- created by mdlAyar.Tablo_Olustur through SQL, not here.

CREATE TABLE tbAlisVeris (
    nAlisVerisID          integer PRIMARY KEY,
    nKasaNo               integer,
    sHareketTipi          nvarchar(10) COLLATE NOCASE,
    sFisTipi              nvarchar(10) COLLATE NOCASE,
    sKasiyerRumuzu        nvarchar(20) COLLATE NOCASE,
    nMusteriID            integer,
    sAlisVerisYapanAdi    nvarchar(60) COLLATE NOCASE,
    sAlisVerisYapanSoyadi nvarchar(60) COLLATE NOCASE,
    lFaturaNo             integer,
    dteFaturaTarihi       datetime,
    lNetTutar             float,
    lMalBedeli            float,
    lMalIskontoTutari     float,
    lDipIskontoTutari     float
);

CREATE TABLE tbStokFisiDetayi (
    nStokFisiDetayiID integer PRIMARY KEY,
    nAlisVerisID      integer,
    nStokID           integer,
    sHareketTipi      nvarchar(10) COLLATE NOCASE,
    lCikisFiyat       float,
    lCikisMiktar1     float,
    lBrutFiyat        float,
    nKdvOrani         integer
);

CREATE TABLE tbAlisVerisSiparis (
    nSiparisID    integer PRIMARY KEY,
    nAlisVerisID  integer,
    nStokID       integer,
    lFiyat        float,
    lBrutFiyat    float,
    lGCMiktar     float,
    lCikisMiktar1 float,
    nKdvOrani     integer
);

CREATE TABLE tbStok (
    nStokID    integer PRIMARY KEY,
    sKodu      nvarchar(30) COLLATE NOCASE,
    sAciklama1 nvarchar(60) COLLATE NOCASE
);

CREATE TABLE tbStokSinifi (
    nStokID     integer PRIMARY KEY,
    sSinifKodu1 nvarchar(10) COLLATE NOCASE,
    sSinifKodu2 nvarchar(10) COLLATE NOCASE,
    sSinifKodu3 nvarchar(10) COLLATE NOCASE,
    sSinifKodu4 nvarchar(10) COLLATE NOCASE,
    sSinifKodu5 nvarchar(10) COLLATE NOCASE
);

CREATE TABLE tbSSinif1 (sSinifKodu nvarchar(10) COLLATE NOCASE PRIMARY KEY, sAciklama nvarchar(60));
CREATE TABLE tbSSinif2 (sSinifKodu nvarchar(10) COLLATE NOCASE PRIMARY KEY, sAciklama nvarchar(60));
CREATE TABLE tbSSinif3 (sSinifKodu nvarchar(10) COLLATE NOCASE PRIMARY KEY, sAciklama nvarchar(60));
CREATE TABLE tbSSinif4 (sSinifKodu nvarchar(10) COLLATE NOCASE PRIMARY KEY, sAciklama nvarchar(60));
CREATE TABLE tbSSinif5 (sSinifKodu nvarchar(10) COLLATE NOCASE PRIMARY KEY, sAciklama nvarchar(60));

CREATE TABLE tbKasiyer (
    sKasiyerRumuzu nvarchar(20) COLLATE NOCASE PRIMARY KEY,
    sAdi           nvarchar(30),
    sSoyadi        nvarchar(30)
);

CREATE TABLE tbMusteri (
    nMusteriID integer PRIMARY KEY,
    sVergiNo   nvarchar(20)
);

CREATE TABLE tbMusteriNufusu (
    nMusteriID     integer PRIMARY KEY,
    sCuzdanKayitNo nvarchar(20)
);

CREATE TABLE tbOdeme (
    nOdemeID       integer PRIMARY KEY,
    nAlisVerisID   integer,
    sOdemeSekli    nvarchar(10) COLLATE NOCASE,
    sKasiyerRumuzu nvarchar(20) COLLATE NOCASE,
    lOdemeTutar    float
);

CREATE TABLE tbOdemeSekli (
    sOdemeSekli nvarchar(10) COLLATE NOCASE PRIMARY KEY,
    nOdemeTipi  integer
);

CREATE TABLE tbHareketTipi (
    sHareketTipi nvarchar(10) COLLATE NOCASE PRIMARY KEY,
    sAciklama    nvarchar(60)
);
