-- The shop database as LiBraSBiblio reads and writes it (SQL Server, T-SQL).
-- Only the tables, columns, view and procedures that the library uses.

CREATE TABLE Vorgaben (
    Feldname nvarchar(100) NOT NULL PRIMARY KEY,
    Wert varchar(200) NULL
)
GO
CREATE TABLE Artikel_Externe_Biblio (
    ID int IDENTITY(1,1) PRIMARY KEY,
    BiblioTyp int NOT NULL,
    SortID int NOT NULL
)
GO
CREATE TABLE Artikel_KOE_Biblio (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ProgID varchar(30) NOT NULL,
    SortID int NOT NULL,
    Lieferantnr int NOT NULL,
    CDDB varchar(50) NULL,
    login varchar(50) NULL,
    Pwd varchar(50) NULL,
    vkn varchar(20) NULL,
    PfadZuCD varchar(255) NULL,
    VKImportProzZuschlag float NULL
)
GO
CREATE TABLE Artikel_Libri_Biblio (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ProgID varchar(30) NOT NULL,
    SortID int NOT NULL,
    Lieferantnr int NOT NULL,
    CDDB varchar(50) NULL,
    login varchar(50) NULL,
    Pwd varchar(50) NULL,
    vkn varchar(20) NULL,
    PfadZuCD varchar(255) NULL,
    VKImportProzZuschlag float NULL
)
GO
CREATE TABLE Artikel_KNV_Biblio (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ProgID varchar(30) NOT NULL,
    SortID int NOT NULL,
    Lieferantnr int NOT NULL,
    CDDB varchar(50) NULL,
    login varchar(50) NULL,
    Pwd varchar(50) NULL,
    vkn varchar(20) NULL,
    PfadZuCD varchar(255) NULL,
    VKImportProzZuschlag float NULL
)
GO
CREATE TABLE Artikel_VLB_Biblio (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ProgID varchar(30) NOT NULL,
    SortID int NOT NULL,
    Lieferantnr int NOT NULL,
    CDDB varchar(50) NULL,
    login varchar(50) NULL,
    Pwd varchar(50) NULL,
    vkn varchar(20) NULL,
    PfadZuCD varchar(255) NULL,
    VKImportProzZuschlag float NULL
)
GO
CREATE TABLE Artikel_Umbreit_Biblio (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ProgID varchar(30) NOT NULL,
    SortID int NOT NULL,
    Lieferantnr int NOT NULL,
    CDDB varchar(50) NULL,
    login varchar(50) NULL,
    Pwd varchar(50) NULL,
    vkn varchar(20) NULL,
    PfadZuCD varchar(255) NULL,
    VKImportProzZuschlag float NULL
)
GO
CREATE TABLE Artikel (
    Artikelident int IDENTITY(1,1) PRIMARY KEY,
    Artikelnummer varchar(20) NULL,
    EigeneArtikelNummer varchar(20) NULL,
    Artikelart int NULL,
    ISBN varchar(30) NULL,
    ISBN_Text varchar(30) NULL,
    Bezeichnung varchar(255) NULL,
    Untertitel varchar(255) NULL,
    Autor varchar(60) NULL,
    Verlag varchar(50) NULL,
    Verlag_org varchar(50) NULL,
    Bandnr varchar(25) NULL,
    Barsortiment varchar(20) NULL,
    Erschjahr varchar(30) NULL,
    Preisinfo varchar(50) NULL,
    Auflage varchar(50) NULL,
    Einband varchar(5) NULL,
    EinheitText varchar(10) NULL,
    Reihe varchar(50) NULL,
    Warengruppe varchar(6) NULL,
    WarGrIndex varchar(1) NULL,
    WarengruppeGeliefert varchar(10) NULL,
    VerlagGeliefert varchar(50) NULL,
    Matchcode varchar(50) NULL,
    VK float NOT NULL DEFAULT 0,
    MWST tinyint NOT NULL DEFAULT 0,
    Gewicht float NOT NULL DEFAULT 0,
    Preisbindung bit NULL,
    VerpackEinh float NULL,
    [Min Bestand] float NULL,
    [Max Bestand] float NULL,
    SkontoFähig bit NULL,
    LetztEKDatum datetime NULL,
    LetztVKDatum datetime NULL,
    LastUpdate datetime NULL,
    VK_blockieren bit NOT NULL DEFAULT 0,
    Artikel_blockieren bit NOT NULL DEFAULT 0,
    Warengruppe_Blockieren bit NOT NULL DEFAULT 0,
    Matchcode_blockieren bit NOT NULL DEFAULT 0,
    Artikel_deaktiv bit NOT NULL DEFAULT 0,
    BundleBlockieren bit NOT NULL DEFAULT 0
)
GO
CREATE TABLE [Artikel Einkauf] (
    ID int IDENTITY(1,1) PRIMARY KEY,
    Artikelident int NOT NULL,
    LieferantNr int NOT NULL,
    TitelNr varchar(50) NULL,
    Meldeschlüssel varchar(10) NULL,
    BestellNr varchar(50) NULL,
    Rabatt float NULL,
    EK float NULL,
    LetzterEintrag datetime NULL,
    Hauptlieferant bit NOT NULL DEFAULT 0
)
GO
CREATE TABLE Artikel_EAN (
    ID int IDENTITY(1,1) PRIMARY KEY,
    Artikelident int NOT NULL,
    EAN varchar(30) NOT NULL
)
GO
CREATE TABLE Artikel_SerienNr (
    ID int IDENTITY(1,1) PRIMARY KEY,
    Artikelident int NOT NULL,
    ArtikelKey varchar(50) NOT NULL
)
GO
CREATE TABLE Artikel_PreiseFremdWährung (
    ID int IDENTITY(1,1) PRIMARY KEY,
    Artikelident int NOT NULL,
    WKZ varchar(3) NOT NULL,
    Preis float NULL,
    NichtÜberschreiben bit NOT NULL DEFAULT 0
)
GO
CREATE TABLE Umrechnungskurse_SQL (
    WKZ varchar(3) NOT NULL PRIMARY KEY,
    FaktorNachEuro float NOT NULL
)
GO
CREATE TABLE Artikel_Bundle (
    ID int IDENTITY(1,1) PRIMARY KEY,
    KopfArtikelident int NOT NULL,
    EAN varchar(30) NULL,
    MWST tinyint NULL,
    VK float NULL,
    Anzahl int NULL,
    Bezeichnung varchar(255) NULL,
    ZollWarennummer varchar(20) NULL,
    Leistungsart int NULL,
    Internalident int NULL
)
GO
CREATE TABLE Artikel_Schlagworte (
    ID int IDENTITY(1,1) PRIMARY KEY,
    Artikelident int NOT NULL,
    Schlagwort varchar(100) NOT NULL
)
GO
CREATE TABLE Artikel_Verlagszuweisung (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ISBNPräfix varchar(20) NULL,
    Bezeichnung varchar(50) NULL
)
GO
CREATE TABLE Artikel_HistoryVerlage (
    ID int IDENTITY(1,1) PRIMARY KEY,
    VerlagBez varchar(50) NOT NULL
)
GO
CREATE TABLE WarGrZuordnung_Libras_KNO (
    ID int IDENTITY(1,1) PRIMARY KEY,
    WarGr_KNO varchar(10) NOT NULL,
    WarGr_LiBraS varchar(10) NULL
)
GO
CREATE TABLE VerlagsNummern (
    VerlagsNr varchar(8) NOT NULL PRIMARY KEY,
    LandKZLänge int NULL
)
GO
CREATE TABLE Artikel_ISBN_Stapel (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ISBN varchar(30) NULL
)
GO
CREATE TABLE TMP_Artikel_LetztImportierte_verarbeiten (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ProgID varchar(30) NOT NULL,
    LfdNr int NOT NULL,
    Artikelident int NOT NULL,
    LieferantNr int NULL
)
GO
CREATE TABLE TMP_Artikel_SucheErgebnis (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ProgID varchar(30) NOT NULL,
    Artikelident int NOT NULL DEFAULT 0,
    EAN varchar(30) NULL,
    LIBRINR varchar(20) NULL,
    KNVNR varchar(20) NULL,
    KOENR varchar(20) NULL,
    UMBREITNR varchar(20) NULL,
    LIBRI_gefunden bit NULL,
    KNV_gefunden bit NULL,
    VLB_gefunden bit NULL,
    ANABLITZ_gefunden bit NULL,
    KOE_gefunden bit NULL,
    VK float NULL,
    MWSTSatz int NULL,
    Preisfeld varchar(50) NULL,
    Titel text NULL,
    Untertitel text NULL,
    Verlag varchar(50) NULL,
    WarGr varchar(50) NULL,
    WarGrIndex varchar(50) NULL,
    Autor varchar(50) NULL,
    Auflage varchar(50) NULL,
    Band varchar(50) NULL,
    Gewicht float NULL,
    Länge float NULL,
    Breite float NULL,
    Höhe float NULL,
    Einband varchar(50) NULL,
    Reihe varchar(50) NULL
)
GO
CREATE TABLE Adressen (
    AdressID int IDENTITY(1,1) PRIMARY KEY,
    Gruppe smallint NOT NULL,
    Nummer int NOT NULL,
    Suchname varchar(40) NULL,
    VerkehrsNr varchar(10) NULL,
    VerlagsStammNr varchar(100) NULL,
    AboBenachrichtigungspreisKZ smallint NULL DEFAULT 0,
    AktuellesGuthaben float NULL DEFAULT 0,
    AnlageDatum datetime NULL DEFAULT 0,
    Anrede varchar(30) NULL,
    Anrede_Titel varchar(40) NULL,
    Anrufen bit NULL DEFAULT 0,
    AutoBestellung bit NULL DEFAULT 0,
    AutoBestellung_Zeit datetime NULL DEFAULT 0,
    Auto_RechnungsErstellung bit NULL DEFAULT 0,
    BAG smallint NULL DEFAULT 0,
    BLZ varchar(10) NULL,
    BankKontoNummer varchar(10) NULL,
    BankName varchar(40) NULL,
    Bankeinzug bit NULL DEFAULT 0,
    Bearbeiter varchar(30) NULL,
    Bemerkung text NULL,
    BestGruppieren bit NULL DEFAULT 0,
    Bestell_Verlagsauslieferung bit NULL DEFAULT 0,
    Bonität smallint NULL DEFAULT 0,
    Briefanrede varchar(80) NULL,
    Fax varchar(30) NULL,
    FibuKontonummer varchar(12) NULL,
    Firmenkunde bit NULL DEFAULT 0,
    FormVorlage01 smallint NULL DEFAULT 0,
    FormVorlage02 smallint NULL DEFAULT 0,
    [Franko ab] money NULL DEFAULT 0,
    Geburtstag datetime NULL DEFAULT 0,
    Handy varchar(20) NULL,
    Homepage varchar(50) NULL,
    Jahresguthaben float NULL DEFAULT 0,
    Kontaktperson varchar(30) NULL,
    KontoInhaber varchar(30) NULL,
    Kreditlimit money NULL DEFAULT 0,
    KundenKartenNr varchar(20) NULL,
    Kundendatenblatt_Gedruckt bit NULL DEFAULT 0,
    Könemann bit NULL DEFAULT 0,
    Land varchar(3) NULL,
    Letzte_Änderung datetime NULL DEFAULT 0,
    Markiert bit NULL DEFAULT 0,
    MitgliedIn smallint NULL DEFAULT 0,
    Mitgliedsnummer varchar(20) NULL,
    Nachricht_Bestelleingang_SMS bit NULL DEFAULT 0,
    Nachricht_Bestelleingang_email bit NULL DEFAULT 0,
    Nachricht_Fehlermeldung_SMS bit NULL DEFAULT 0,
    Nachricht_Fehlermeldung_email bit NULL DEFAULT 0,
    Nachricht_Wareneingang_SMS bit NULL DEFAULT 0,
    Nachricht_Wareneingang_email bit NULL DEFAULT 0,
    Name1 varchar(40) NULL,
    Name2 varchar(40) NULL,
    Organschaft bit NULL DEFAULT 0,
    Ort varchar(40) NULL,
    PLZ varchar(8) NULL,
    Preisgruppe varchar(10) NULL,
    Rabatt float NULL DEFAULT 0,
    Rabatt_Limit money NULL DEFAULT 0,
    Rechnungskopien smallint NULL DEFAULT 0,
    Remissionstage smallint NULL DEFAULT 0,
    SchlussTextNr char(5) NULL,
    Skonto float NULL DEFAULT 0,
    Skontofrist smallint NULL DEFAULT 0,
    SozialversicherungsNr varchar(20) NULL,
    Strasse varchar(40) NULL,
    Telefon varchar(30) NULL,
    UmsatzSteuerID varchar(30) NULL,
    [Unsere Kundennummer] varchar(15) NULL,
    UserDefTelefon varchar(30) NULL,
    UserDefTelefonBezeichnung varchar(20) NULL,
    VNAusAdresse bit NULL DEFAULT 0,
    VVAAuslieferung bit NULL DEFAULT 0,
    Verlagsauslieferung varchar(30) NULL,
    VersandBedingung tinyint NULL DEFAULT 0,
    Versandart varchar(3) NULL,
    VorTextNr char(5) NULL,
    Vormerken bit NULL DEFAULT 0,
    ZahlBedingNr char(5) NULL,
    Zahlungsfrist smallint NULL DEFAULT 0,
    eMail varchar(80) NULL,
    zuHänden varchar(30) NULL
)
GO
CREATE TABLE TMPArtikelWareneingang (
    ID int IDENTITY(1,1) PRIMARY KEY,
    ProgID varchar(30) NOT NULL,
    ELSID int NOT NULL
)
GO
CREATE VIEW SArtikel_Suche AS
SELECT Artikel.*, Artikel.ISBN AS EAN FROM Artikel
UNION ALL
SELECT Artikel.*, Artikel_EAN.EAN AS EAN FROM Artikel INNER JOIN Artikel_EAN ON Artikel_EAN.Artikelident = Artikel.Artikelident
GO
CREATE PROCEDURE Artikel_NeuenArtikelErzeugen AS
INSERT INTO Artikel (Artikelnummer, LastUpdate) SELECT CONCAT('A', ISNULL(MAX(Artikelident), 0) + 1000001), GETDATE() FROM Artikel;
SELECT Artikelnummer FROM Artikel WHERE Artikelident = SCOPE_IDENTITY()
GO
CREATE PROCEDURE Adr_FreieNummerSuchen @Gruppe int, @Start int AS
SELECT CASE WHEN NOT EXISTS (SELECT 1 FROM Adressen WHERE Gruppe = @Gruppe AND Nummer = @Start) THEN @Start
       ELSE (SELECT MIN(a.Nummer) + 1 FROM Adressen a WHERE a.Gruppe = @Gruppe AND a.Nummer >= @Start
             AND NOT EXISTS (SELECT 1 FROM Adressen b WHERE b.Gruppe = @Gruppe AND b.Nummer = a.Nummer + 1)) END AS Nummer
GO
