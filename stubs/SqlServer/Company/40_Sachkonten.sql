-- Stands in for SQL Server: the ledger accounts of company 1 (Kontenart as its code, Steuerklasse NULL when undefined).
CREATE TABLE KHKSachkonten (SaKto varchar(20) NOT NULL, Mandant smallint NOT NULL, Bezeichnung varchar(90), Kontenart varchar(10), Steuerklasse smallint, Steuercode smallint,
    WKz varchar(3), Bebuchbarkeit int, Teilnahme smallint NOT NULL DEFAULT 0, Kostenplanung smallint NOT NULL DEFAULT 0, Budgetplanung smallint NOT NULL DEFAULT 0,
    Kostenstelle varchar(20), Kostentraeger varchar(20), Reagibilitaetsgrad smallint NOT NULL DEFAULT 100, Verdichtungskostenart varchar(20),
    Konsolidierung smallint NOT NULL DEFAULT 0, Memo text, Akz smallint NOT NULL DEFAULT 0, DatevKto varchar(8), DatevAutomatik smallint NOT NULL DEFAULT 0,
    UVaKennziffer varchar(4), Favorit smallint NOT NULL DEFAULT 0, Aktiv smallint NOT NULL DEFAULT -1, Gruppe varchar(10), Timestamp timestamp NOT NULL,
    PRIMARY KEY (SaKto, Mandant));
INSERT INTO KHKSachkonten (SaKto, Mandant, Bezeichnung, Kontenart, Steuerklasse, Steuercode, Kostenstelle) VALUES
    ('1000', 1, 'Kasse', 'BG', 0, NULL, NULL), ('1200', 1, 'Bank', 'BF', 0, NULL, NULL),
    ('1400', 1, 'Forderungen Inland', 'BU', 0, NULL, NULL), ('1410', 1, 'Forderungen Ausland', 'BU', 0, NULL, NULL),
    ('1576', 1, 'Vorsteuer 19 %', 'BU', 0, NULL, NULL), ('1600', 1, 'Verbindlichkeiten Inland', 'BK', 0, NULL, NULL),
    ('1610', 1, 'Verbindlichkeiten Ausland', 'BK', 0, NULL, NULL), ('1776', 1, 'Umsatzsteuer 19 %', 'BK', 0, NULL, NULL),
    ('3400', 1, 'Wareneingang 19 % VSt', 'AE', 1, 11, NULL), ('4200', 1, 'Raumkosten', 'AK', 1, 11, 'T1100'),
    ('4900', 1, 'Sonstige Kosten', 'AK', NULL, NULL, NULL), ('8400', 1, 'Erlöse 19 % USt', 'EV', 1, 1, NULL);
