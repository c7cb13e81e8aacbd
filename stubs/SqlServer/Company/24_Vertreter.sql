-- Stands in for SQL Server: the representatives, and the sales documents that name one (the check before a representative is deleted).
CREATE TABLE KHKVertreter (Vertreternummer varchar(10) NOT NULL, Mandant smallint NOT NULL, Personalnummer varchar(20), Provisionsgruppe varchar(10),
    Kostenstelle varchar(20), IstProvision smallint NOT NULL DEFAULT 0, IstHandelsvertreter smallint NOT NULL DEFAULT 0, Steuercode smallint, Memo text,
    Matchcode varchar(20), Aufnahme datetime, Adresse int NOT NULL DEFAULT 0, Aktiv smallint NOT NULL DEFAULT -1, Timestamp timestamp NOT NULL,
    PRIMARY KEY (Vertreternummer, Mandant));
INSERT INTO KHKVertreter (Vertreternummer, Mandant, Matchcode, Provisionsgruppe, IstProvision, IstHandelsvertreter, Aufnahme, Aktiv) VALUES
    ('V0001', 1, 'Meier, Nord', 'STD', -1, 0, '2020-01-01', -1), ('V0002', 1, 'Schulz, Süd', 'STD', -1, -1, '2021-04-01', -1),
    ('V0003', 1, 'Krause (alt)', NULL, 0, 0, '2015-07-01', 0);

CREATE TABLE IF NOT EXISTS KHKVKBelege (BelID int NOT NULL, Mandant smallint NOT NULL, Belegjahr smallint NOT NULL, Belegnummer int NOT NULL,
    Belegdatum datetime, Kto varchar(20), Vertreter varchar(10), Timestamp timestamp NOT NULL, PRIMARY KEY (BelID, Mandant));
INSERT INTO KHKVKBelege (BelID, Mandant, Belegjahr, Belegnummer, Belegdatum, Kto, Vertreter) VALUES (1, 1, 2026, 1, '2026-02-10', NULL, 'V0001');
