-- The ITSM database as far as MigrVDB uses it: one table a table class (the key first),
-- the key counter Key_tabelle and the protocol table __Migr_ProdukteDB with its procedures.
-- Batches are split by GO.

CREATE TABLE Applikation (
    ApplikationNr int NOT NULL PRIMARY KEY,
    ParentID int,
    Bezeichnung varchar(255),
    Version varchar(255),
    Kurzbeschreibung varchar(8000),
    PrioWiederanlauf varchar(255),
    ApplikationVerantwortungNr int,
    ApplikationKategorieNr int,
    Marktbereichnr int,
    RfcBoardNr int,
    ApplikationTeamnr int,
    Datenbankname varchar(255),
    Anzahl_Installationen varchar(255),
    AlsProdukt bit,
    NurLizenz bit,
    RAS bit,
    Test_Abhaengigkeiten varchar(255),
    Test_Arbeitsplaetze varchar(255),
    Test_Aufwand varchar(255),
    Test_Bemerkung varchar(255),
    TicketXPertVerwendung bit,
    TicketXPert_AMAnzeigen bit,
    TicketXPert_WPIAnzeigen bit,
    TicketXPert_Preis varchar(255),
    TicketXPert_Preis_Einmalig varchar(255),
    TicketXPert_ApplikationKritikalitaetTypNr int,
    TicketXPert_ApplikationSMLTypNr int,
    SecurityLevelNr int,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int
)
GO
CREATE TABLE ApplikationInstallationAls (
    ApplikationNr int NOT NULL,
    InstallationalsTypNr int NOT NULL,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int,
    PRIMARY KEY (ApplikationNr, InstallationalsTypNr)
)
GO
CREATE TABLE ApplikationInstallationTyp (
    ApplikationNr int NOT NULL,
    InstallationTypNr int NOT NULL,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int,
    PRIMARY KEY (ApplikationNr, InstallationTypNr)
)
GO
CREATE TABLE ApplikationKategorie (
    ApplikationKategorieNr int NOT NULL PRIMARY KEY,
    Bezeichnung varchar(255),
    Beschreibung varchar(8000),
    Aktiv bit,
    Erstellt_am datetime,
    Mutier_am datetime,
    Mutierer int
)
GO
CREATE TABLE ApplikationKontakt (
    ApplikationKontaktnr int NOT NULL PRIMARY KEY,
    Applikationnr int,
    PersonNr int,
    KontakttypNr int,
    Intern bit,
    Bemerkung varchar(8000),
    SecurityLevelNr int,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int
)
GO
CREATE TABLE GremiumBereich (
    GremiumBereichNr int NOT NULL PRIMARY KEY,
    GremiumGruppierungNr int,
    Bereich varchar(255),
    Beschreibung varchar(8000),
    Sortierung int,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int
)
GO
CREATE TABLE GremiumGruppierung (
    GremiumGruppierungNr int NOT NULL PRIMARY KEY,
    GremiumNr int,
    Gruppierungsbegriff varchar(255),
    Beschreibung varchar(8000),
    Reihenfolge int,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int
)
GO
CREATE TABLE GremiumPerson (
    GreminPersonNr int NOT NULL PRIMARY KEY,
    GremiumBereichNr int,
    PersonNr int,
    RolleNr int,
    Leitung bit,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int
)
GO
CREATE TABLE Person (
    PersonNr int NOT NULL PRIMARY KEY,
    Vertragspartnernr int,
    Name varchar(255),
    Vorname varchar(255),
    Strasse varchar(255),
    Postfach varchar(255),
    Plz varchar(255),
    Ort varchar(255),
    Telefon varchar(255),
    Telefax varchar(255),
    EMail varchar(255),
    Internet varchar(255),
    Bemerkung varchar(8000),
    SecurityLevelNr int,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int
)
GO
CREATE TABLE Vertragselement (
    Vertragselementnr int NOT NULL PRIMARY KEY,
    VertragspartnerNr int,
    VertragstypNr int,
    ApplikationNr int,
    Lizenztypnr int,
    ParentID int,
    Nummer varchar(255),
    Version varchar(255),
    Bezeichnung varchar(255),
    Beschreibung varchar(8000),
    Versionsdatum datetime,
    Vertragsbeginn datetime,
    Vertragsablauf datetime,
    Mindestvertragsdauer_bis datetime,
    Unterzeichnet_am datetime,
    Gekuendigt_am datetime,
    Gekuendigt_per datetime,
    SecurityLevelNr int,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int
)
GO
CREATE TABLE Vertragsereignis (
    EreignisNr int NOT NULL PRIMARY KEY,
    Vertragselementnr int,
    VertragselementnrOld int,
    EreignistypNr int,
    EreignistypNrOld int,
    PeriodizitaetNr int,
    Bezeichnung varchar(255),
    Beschreibung varchar(8000),
    Betrag float,
    InklMwSt bit,
    Datum datetime,
    Start datetime,
    Ende datetime,
    Vorlaufzeit int,
    KostenartNr int,
    KostenartNrOld int,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int,
    MandantNr int,
    SecurityLevelNr int,
    Kuendigungsfristnr int
)
GO
CREATE TABLE Vertragskontakt (
    VertragsKontaktNr int NOT NULL PRIMARY KEY,
    VertragselementNr int,
    PersonNr int,
    KontakttypNr int,
    Intern bit,
    Bemerkung varchar(8000),
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int,
    Mandantnr int,
    SecurityLevelNr int
)
GO
CREATE TABLE Vertragsleistung (
    VertragsleistungNr int NOT NULL PRIMARY KEY,
    VertragselementNr int,
    ServicekatalogNr int,
    Bemerkung varchar(8000),
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int,
    Mandantnr int,
    SecurityLevelNr int
)
GO
CREATE TABLE Vertragspartner (
    VertragspartnerNr int NOT NULL PRIMARY KEY,
    NameZ1 varchar(255),
    NameZ2 varchar(255),
    Strasse varchar(255),
    Postfach varchar(255),
    PLZ varchar(255),
    Ort varchar(255),
    Telefon varchar(255),
    Telefax varchar(255),
    EMail varchar(255),
    Internet varchar(255),
    Bemerkung varchar(8000),
    SecurityLevelNr int,
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int,
    Mandantnr int
)
GO
CREATE TABLE Vertragstyp (
    Vertragstypnr int NOT NULL PRIMARY KEY,
    Vertragstyp varchar(255),
    AlsLizenz bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int,
    Aktiv bit
)
GO
CREATE TABLE Zeiteinheittyp (
    Zeiteinheittypnr int NOT NULL PRIMARY KEY,
    Bezeichnung varchar(255),
    Beschreibung varchar(8000),
    Aktiv bit,
    Erstellt_am datetime,
    Mutiert_am datetime,
    Mutierer int,
    Mandantnr int
)
GO
CREATE TABLE Zzz_testa (
    Feld varchar(255),
    Alt varchar(255),
    Neu varchar(255)
)
GO
CREATE TABLE Key_tabelle (
    Tabelle varchar(255) NOT NULL PRIMARY KEY,
    Keynr int NOT NULL
)
GO
INSERT INTO Key_tabelle (Tabelle, Keynr) VALUES
    ('Applikation', 0), ('ApplikationKategorie', 0), ('ApplikationKontakt', 0), ('GremiumBereich', 0),
    ('GremiumGruppierung', 0), ('GremiumPerson', 0), ('Person', 0), ('Vertragselement', 0),
    ('Vertragspartner', 0)
GO
CREATE TABLE __Migr_ProdukteDB (
    Produkt varchar(255) NOT NULL PRIMARY KEY,
    Migriert bit,
    Produkt_ITSM varchar(255),
    Applikationnr int,
    Bemerkung varchar(8000),
    Mutationsdatum datetime
)
GO
CREATE PROCEDURE pr___Migr_ProdukteDB_selectall
    @iErrorCode int
AS
SELECT Produkt, Migriert, Produkt_ITSM, Applikationnr, Bemerkung, Mutationsdatum FROM __Migr_ProdukteDB
GO
CREATE PROCEDURE pr___Migr_ProdukteDB_Insert
    @SProdukt varchar(255), @BMigriert bit, @SProdukt_ITSM varchar(255), @IApplikationnr int,
    @SBemerkung varchar(8000), @daMutationsdatum datetime, @iErrorCode int
AS
INSERT INTO __Migr_ProdukteDB (Produkt, Migriert, Produkt_ITSM, Applikationnr, Bemerkung, Mutationsdatum)
VALUES (@SProdukt, @BMigriert, @SProdukt_ITSM, @IApplikationnr, @SBemerkung, @daMutationsdatum)
GO
CREATE PROCEDURE pr___Migr_ProdukteDB_Update
    @SProdukt varchar(255), @BMigriert bit, @SProdukt_ITSM varchar(255), @IApplikationnr int,
    @SBemerkung varchar(8000), @daMutationsdatum datetime, @iErrorCode int
AS
UPDATE __Migr_ProdukteDB SET Migriert = @BMigriert, Produkt_ITSM = @SProdukt_ITSM, Applikationnr = @IApplikationnr,
    Bemerkung = @SBemerkung, Mutationsdatum = @daMutationsdatum
WHERE Produkt = @SProdukt
GO
