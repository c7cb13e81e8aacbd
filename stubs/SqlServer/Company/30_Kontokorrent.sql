-- Stands in for SQL Server: the debtors (KtoArt 'D') and creditors ('K'), KtoTyp 1 for one-time accounts, with one user field; and, in small stand-in tables, what an account's deletion is checked against.
CREATE TABLE KHKKontokorrent (Kto varchar(20) NOT NULL, Mandant smallint NOT NULL, KtoArt char(1) NOT NULL, Adresse int NOT NULL DEFAULT 0, Matchcode varchar(50),
    Wkz varchar(3), Gruppe varchar(10), Sammelkto smallint NOT NULL DEFAULT 0, Kostenstelle varchar(20), Kostentraeger varchar(20), Kreditlimit decimal(19, 4),
    KtoTyp smallint NOT NULL DEFAULT 0, Bebuchbarkeit int, Besteuerung smallint NOT NULL DEFAULT 1, EUUStID varchar(15), EULand varchar(2),
    EUDreiecksgeschaeft smallint NOT NULL DEFAULT 0, KundenSteuerNr varchar(20), ABCKlasse varchar(1), Auswertungskennzeichen varchar(10), Referenznummer varchar(80),
    Aktiv smallint NOT NULL DEFAULT -1, Mahnwesen smallint NOT NULL DEFAULT 1, LetzteMahnung datetime, Zahlungsverkehr smallint NOT NULL DEFAULT 1,
    Zahlungsavis smallint NOT NULL DEFAULT 0, Preiskennzeichen smallint NOT NULL DEFAULT 0, Formularvariante varchar(10), Versand varchar(10), Lieferbedingung varchar(10),
    LetzterUmsatz datetime, Vertreter varchar(10), ERechnungTyp smallint NOT NULL DEFAULT 0, Provisionsfaehig smallint NOT NULL DEFAULT 0, Zahlungsmoral varchar(10),
    Erloescode smallint NOT NULL DEFAULT 0, IstGesperrt smallint NOT NULL DEFAULT 0, Preisliste int NOT NULL DEFAULT 0, Rabattliste int NOT NULL DEFAULT 0,
    Rabattsatz decimal(5, 2), Rabattgruppe varchar(10), Tour varchar(10), Teillieferungen smallint NOT NULL DEFAULT -1, Rechnungsempfaenger varchar(20),
    Rechnungskreis varchar(10), Liefermoral varchar(10), Zahlungskond varchar(10), Inkassoart varchar(10), Nettobedingung varchar(20), Skontobedingung1 varchar(20),
    Skontobedingung2 varchar(20), Skontoprozent1 decimal(5, 2), Skontoprozent2 decimal(5, 2), USER_Bonitaet varchar(10), Timestamp timestamp NOT NULL,
    PRIMARY KEY (Kto, Mandant));
INSERT INTO KHKKontokorrent (Kto, Mandant, KtoArt, Adresse, Matchcode, Wkz, Gruppe, KtoTyp, Vertreter, Preisliste, Rabattgruppe, Tour, Zahlungskond, Nettobedingung, Skontobedingung1, Skontobedingung2, Skontoprozent1, Skontoprozent2, Inkassoart, USER_Bonitaet) VALUES
    ('D100001', 1, 'D', 1, 'Müller GmbH, Berlin', 'EUR', 'HANDEL', 0, 'V0001', 1, 'A', 'NORD', '14S30N', '', '', '', NULL, NULL, NULL, 'A'),
    ('D100002', 1, 'D', 2, 'Schmidt & Co. KG, Hamburg', 'EUR', 'ENDK', 0, 'V0002', 2, 'B', 'NORD', NULL, '1;21', '1;0', '1;0', 0, 0, 'UEB', 'B'),
    ('D900001', 1, 'D', 3, 'Einmalkunden', 'EUR', 'ENDK', 1, NULL, 0, NULL, NULL, '30N', '', '', '', NULL, NULL, NULL, NULL),
    ('K100001', 1, 'K', 4, 'Holzwerk Nord GmbH, Bremen', 'EUR', 'ROH', 0, NULL, 0, NULL, NULL, '30N', '', '', '', NULL, NULL, NULL, 'A'),
    ('K100002', 1, 'K', 5, 'IT-Service Süd, Wien', 'EUR', 'DIENST', 0, NULL, 0, NULL, NULL, 'LS', '', '', '', NULL, NULL, NULL, NULL),
    ('K900001', 1, 'K', 6, 'Einmallieferanten', 'EUR', 'ROH', 1, NULL, 0, NULL, NULL, '30N', '', '', '', NULL, NULL, NULL, NULL);
UPDATE KHKKontokorrent SET EULand = 'A', EUUStID = 'ATU12345678' WHERE Kto = 'K100002';
INSERT INTO KHKUserfelder (Tabelle, Feldname, Typ, Vorgabe, IstNullable, Groesse, Beschreibung, Auswahlliste) VALUES ('KHKKontokorrent', 'USER_Bonitaet', 10, NULL, -1, 10, 'Bonität', 'A;B;C');

CREATE TABLE IF NOT EXISTS KHKEKBelege (BelID int NOT NULL, Mandant smallint NOT NULL, Belegjahr smallint NOT NULL, Belegnummer int NOT NULL,
    Belegdatum datetime, Kto varchar(20), Timestamp timestamp NOT NULL, PRIMARY KEY (BelID, Mandant));
CREATE TABLE IF NOT EXISTS KHKWdhVertraege (ID int NOT NULL, Mandant smallint NOT NULL, Kto varchar(20), Bezeichnung varchar(50), PRIMARY KEY (ID, Mandant));
CREATE TABLE IF NOT EXISTS KHKDispoStapel (ID int NOT NULL, Mandant smallint NOT NULL, Kto varchar(20), Artikelnummer varchar(20), PRIMARY KEY (ID, Mandant));
CREATE TABLE IF NOT EXISTS KHKArtikelVarianten (Artikelnummer varchar(20) NOT NULL, AuspraegungID int NOT NULL DEFAULT 0, Mandant smallint NOT NULL,
    Hauptlieferant varchar(20), PRIMARY KEY (Artikelnummer, AuspraegungID, Mandant));
INSERT INTO KHKVKBelege (BelID, Mandant, Belegjahr, Belegnummer, Belegdatum, Kto) VALUES (2, 1, 2026, 2, '2026-02-20', 'D100001');
INSERT INTO KHKWdhVertraege (ID, Mandant, Kto, Bezeichnung) VALUES (1, 1, 'D100002', 'Wartungsvertrag');
INSERT INTO KHKEKBelege (BelID, Mandant, Belegjahr, Belegnummer, Belegdatum, Kto) VALUES (1, 1, 2026, 1, '2026-01-15', 'K100001');
INSERT INTO KHKArtikelVarianten (Artikelnummer, AuspraegungID, Mandant, Hauptlieferant) VALUES ('HOLZ-01', 0, 1, 'K100001');
INSERT INTO KHKDispoStapel (ID, Mandant, Kto, Artikelnummer) VALUES (1, 1, 'K100001', 'HOLZ-01');
