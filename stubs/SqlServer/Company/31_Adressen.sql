-- Stands in for SQL Server: the addresses of the debtors and creditors (Kategorie 11/12: one-time debtor/creditor), with one user field.
CREATE TABLE KHKAdressen (Adresse int NOT NULL, Mandant smallint NOT NULL, Kategorie smallint NOT NULL DEFAULT 0, Matchcode varchar(50), Anrede varchar(50),
    Name1 varchar(50), Name2 varchar(50), LieferZusatz varchar(64), LieferStrasse varchar(64), LieferLand varchar(3), LieferPLZ varchar(24), LieferOrt varchar(40),
    PostZusatz varchar(64), PostStrasse varchar(64), PostLand varchar(3), PostPLZ varchar(24), PostOrt varchar(40), Ansprache varchar(50), Telefon varchar(32),
    Telefax varchar(32), Mobilfunk varchar(32), EMail varchar(255), Homepage varchar(130), Memo text, Sprache varchar(3), Erstkontakt datetime, Gruppe varchar(10),
    A1Besteuerung smallint NOT NULL DEFAULT 0, Auswertungskennzeichen varchar(10), Referenz varchar(20), Aktiv smallint NOT NULL DEFAULT -1, Abladestelle varchar(5),
    Werkschluessel varchar(3), USER_Branche varchar(30), Timestamp timestamp NOT NULL, PRIMARY KEY (Adresse, Mandant));
INSERT INTO KHKAdressen (Adresse, Mandant, Kategorie, Matchcode, Anrede, Name1, LieferStrasse, LieferLand, LieferPLZ, LieferOrt, Telefon, EMail, Sprache, Erstkontakt, Gruppe, USER_Branche) VALUES
    (1, 1, 0, 'Müller GmbH, Berlin', 'Firma', 'Müller GmbH', 'Hauptstraße 1', 'D', '10115', 'Berlin', '030 123456', 'info@mueller.example', 'D', '2020-02-01', 'ALLG', 'Handel'),
    (2, 1, 0, 'Schmidt & Co. KG, Hamburg', 'Firma', 'Schmidt & Co. KG', 'Hafenweg 7', 'D', '20457', 'Hamburg', '040 654321', NULL, 'D', '2021-05-10', 'ALLG', NULL),
    (3, 1, 11, 'Einmalkunden', NULL, 'Einmalkunden', NULL, 'D', NULL, NULL, NULL, NULL, 'D', '2020-01-01', NULL, NULL),
    (4, 1, 0, 'Holzwerk Nord GmbH, Bremen', 'Firma', 'Holzwerk Nord GmbH', 'Am Sägewerk 3', 'D', '28195', 'Bremen', '0421 778899', NULL, 'D', '2019-09-15', 'ALLG', 'Holz'),
    (5, 1, 0, 'IT-Service Süd, Wien', 'Firma', 'IT-Service Süd', 'Ringstraße 12', 'A', '1010', 'Wien', NULL, 'support@it-sued.example', 'D', '2022-03-01', 'ALLG', NULL),
    (6, 1, 12, 'Einmallieferanten', NULL, 'Einmallieferanten', NULL, 'D', NULL, NULL, NULL, NULL, 'D', '2020-01-01', NULL, NULL);
INSERT INTO KHKUserfelder (Tabelle, Feldname, Typ, Vorgabe, IstNullable, Groesse, Beschreibung) VALUES ('KHKAdressen', 'USER_Branche', 10, NULL, -1, 30, 'Branche');
