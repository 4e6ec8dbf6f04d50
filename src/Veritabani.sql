-- FormMatik veritabanı: programın okuduğu ama kendisi kurmadığı tablolar.
-- Okullar tablosunu ve sonradan eklenen sütunları (okul_kodu, golge_kaydir, baslik_font_*, Genislik, Yukseklik)
-- frmMain_Load kendisi ekler.
CREATE TABLE Ogrenciler (Id INT NOT NULL IDENTITY, no INT NULL, adisoyadi NVARCHAR (50) NULL, sinif NVARCHAR (20) NULL, sube NVARCHAR (20) NULL, resim VARBINARY (MAX) NULL, kimlik_no NVARCHAR (15) NULL, tel_no NVARCHAR (15) NULL, PRIMARY KEY CLUSTERED (Id ASC));
CREATE TABLE Formlar (Id INT NOT NULL IDENTITY, form_adi NVARCHAR (50) NULL, boyut NVARCHAR (5) NULL, yatay NVARCHAR (5) NULL, PRIMARY KEY CLUSTERED (Id ASC));
CREATE TABLE Alanlar (Id INT NOT NULL IDENTITY, form_id INT NULL, alan_no INT NULL, alan_turu INT NULL, alan_adi NVARCHAR (50) NULL, ilk_satir INT NULL, ilk_sutun INT NULL, satir_sayisi INT NULL, sutun_sayisi INT NULL, degerler NVARCHAR (MAX) NULL, satirdan_oku NVARCHAR (5) NULL, baslik NVARCHAR (100) NULL, font_name NVARCHAR (50) NULL, font_size INT NULL, font_bold NVARCHAR (5) NULL, ilk_numara INT NULL, logo NVARCHAR (MAX) NULL, metin_alan NVARCHAR (50) NULL, PRIMARY KEY CLUSTERED (Id ASC));
